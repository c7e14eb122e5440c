' Builds the full set of screen and menu definitions for the "Pregão" bidding modality into the
' roteiro list passed in. The four groups are added in this order: internal phase, external phase,
' auxiliary menu and print entries. Each entry pairs a caption and phase group with a form name, a
' hierarchical menu key such as "mnuPregao_FI02", and a pipe-delimited parameter string for that
' form. When the call type is PermissoesMenu, grouping headers are added as well, and
' process-specific values are replaced by zeros. Some entries depend on the state (UF), on
' integration flags, or on helper checks against the process, so the resulting list varies by
' installation and by process.
Option Strict Off
Option Explicit On

Imports Torravo.LC.clsFasesProcessoService
Imports [AS].Comum

Partial Public Module modFasesProcesso

#Region "PREGÃO"

    ''' <summary>
    ''' Adds every Pregão entry to parRoteiro through CriaDefinicaoFasesInclui and the shared helper
    ''' subs, in the exact order of the calls below. parTipoChamada decides whether menu headers are
    ''' added and whether parProcesso is read for the Anexos parameters. Any exception stops the
    ''' sequence partway. Entries added before the failure are not removed here.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Pregao(ByVal parRoteiro As clsListaRoteiro,
                                         ByVal parTipoChamada As enuTipoChamadaRoteiro,
                                         ByVal parProcesso As clsProcessoLicitatorio)

        ' One Try covers the whole build, so a failure in any single entry or helper skips all
        ' entries after it.
        Try
            Dim lngMenu As Short
            Dim lngLeiLicitacao As enuLeiLicitacao

            ' lngMenu identifies this modality to the shared helpers further down (suspension,
            ' homologation publication, process maintenance, budget allocation and
            ' AdicionaFaseManutencaoProcessoPR). They all receive the same value, so it must stay
            ' in step with what those helpers expect for Pregão.
            lngMenu = 480
            ' lngLeiLicitacao is only read by AdicionaFaseManutencaoProcessoPR near the end.
            lngLeiLicitacao = enuLeiLicitacao.Pregao
            ' Root header at level 1, keyed "mnuPregao_". Its caption is "Pregão" followed by the
            ' law abbreviation returned by RetornarSiglaLeiLicitacao. Headers exist only when
            ' building menu permissions, so a plain roteiro call gets the level 3 entries without
            ' them.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro,
                                             enuTipoRoteiro.FaseProcesso,
                                             "Pregão" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Pregao),
                                             "mnuPregao_",
                                             1)
            End If

            ' Level 2 header "mnuPregao_FI" for the internal phase. Keys nest by prefix
            ' (mnuPregao_ → mnuPregao_FI → mnuPregao_FI02), and the trailing integer passed in
            ' goes 1, 2, 3 along that nesting.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro,
                                             enuTipoRoteiro.FaseProcesso,
                                             "Fase Interna",
                                             "mnuPregao_FI",
                                             2)
            End If

            ' First internal-phase entry. Unlike its siblings, its caption and menu key come from
            ' clsMenuProcessoLicitatorioRepository.PregaoLei8666 instead of literals, so changing
            ' that repository entry changes this item. The two empty arguments before the final 3
            ' leave those optional parameters at their defaults.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     clsMenuProcessoLicitatorioRepository.PregaoLei8666.Caption,
                                     enuFaseRoteiro.FaseInterna,
                                     True,
                                     "frmProcessoLicitatorio",
                                     clsMenuProcessoLicitatorioRepository.PregaoLei8666.Tag,
                                     "glbParametro|8|",
                                     True,
                                     , , 3)
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Documentação Obrigatória",
                                     enuFaseRoteiro.FaseInterna,
                                     True,
                                     "frmDocumentosExigidos",
                                     "mnuPregao_FI02",
                                     "glbParametro|48|",
                                     True,
                                     , , 3)
            ' The fifth argument varies per entry: True for some, False for others, and computed
            ' by a helper for Publicação and Comissão. Copy the right value when adding an entry
            ' rather than assuming a default.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Laudo de Análise Jurídica",
                                     enuFaseRoteiro.FaseInterna,
                                     False,
                                     "frmLaudoAnalise",
                                     "mnuPregao_FI03",
                                     "glbParametro|8|",
                                     True,
                                     , , 3)
            ' Key suffixes do not follow call order: FI09 is added between FI03 and FI04.
            ' Reordering these calls therefore does not require renaming keys.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Aviso de Licitação",
                                     enuFaseRoteiro.FaseInterna,
                                     False,
                                     "frmImprimeDocumento",
                                     "mnuPregao_FI09",
                                     "glbParametro|448128|Me.Caption|Aviso de Licitação|",
                                     True,
                                     , , 3)
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Termo de Documentação",
                                     enuFaseRoteiro.FaseInterna,
                                     False,
                                     "frmRelJuntada",
                                     "mnuPregao_FI04",
                                     "glbParametro|48|",
                                     True,
                                     , , 3)
            ' Reserva de Recurso and Dispensa de Reserva open the same form,
            ' frmSolicitacaoDispensaReserva. Only the value after glbParametro ("Solicitacao"
            ' versus "Dispensa - Processo") tells them apart.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Reserva de Recurso",
                                     enuFaseRoteiro.FaseInterna,
                                     True,
                                     "frmSolicitacaoDispensaReserva",
                                     "mnuPregao_FI05",
                                     "glbParametro|Solicitacao",
                                     True,
                                     , , 3)
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Dispensa de Reserva",
                                     enuFaseRoteiro.FaseInterna,
                                     False,
                                     "frmSolicitacaoDispensaReserva",
                                     "mnuPregao_FI06",
                                     "glbParametro|Dispensa - Processo|",
                                     True,
                                     , , 3)
            ' The fifth argument comes from _DefineFasePublicacaoObrigatoria at build time. The
            ' parameter string appends the integer value of enuTipoTelaPublicacao.Padrao, giving
            ' "glbParametro|48|TipoTelaPublicacao|<that integer>|".
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Publicação",
                                     enuFaseRoteiro.FaseInterna,
                                     _DefineFasePublicacaoObrigatoria(),
                                     "frmPublicacao",
                                     "mnuPregao_FI07",
                                     "glbParametro|48|TipoTelaPublicacao|" & CInt(enuTipoTelaPublicacao.Padrao) & "|",
                                     True,
                                     , , 3)
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Recibo de Entrega",
                                     enuFaseRoteiro.FaseInterna,
                                     False,
                                     "frmReciboEntrega",
                                     "mnuPregao_FI08",
                                     "glbParametro|1|",
                                     True,
                                     , , 3)

            ' Level 2 header "mnuPregao_FE" for the external phase, again only in permission-menu
            ' mode.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro,
                                             enuTipoRoteiro.FaseProcesso,
                                             "Fase Externa",
                                             "mnuPregao_FE",
                                             2)
            End If

            ' This call stops after the menu key, so every later optional argument, including the
            ' parameter string and the trailing 3 the other entries pass, takes the defaults of
            ' CriaDefinicaoFasesInclui. Its fifth argument is computed by ComissaoObrigatoria from
            ' the call type and the process.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Comissão de Licitação",
                                     enuFaseRoteiro.FaseExterna,
                                     ComissaoObrigatoria(parTipoChamada, parProcesso),
                                     "frmComissaoJulgadora", "mnuPregao_FE01")

            ' Sessão Pública passes the literal "parametro" rather than a key|value string.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Sessão Pública", enuFaseRoteiro.FaseExterna, True, "frmPregao", "mnuPregao_FE02", "parametro", True, , , 3)

            ' From Credenciamento onward, most external entries pass False as the ninth argument,
            ' while the internal phase entries pass True.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Credenciamento", enuFaseRoteiro.FaseExterna, True, "frmCredenciamento", "mnuPregao_FE03", "glbParametro|PREGAO|", False, , , 3)
            ' Manutenção de Proponentes is added only when AdicionaFaseManutencaoProponentesPregao
            ' approves it for this call type and process. It sits between Credenciamento and
            ' Proposta Comercial, and its key (FE29) is out of sequence with its neighbours.
            If AdicionaFaseManutencaoProponentesPregao(parTipoChamada, parProcesso) Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Proponentes", enuFaseRoteiro.FaseExterna, False, "frmManutencaoProponente", "mnuPregao_FE29")
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuPregao_FE04", "glbParametro|PREGAO|", False, , , 3)
            ' frmClassificacaoPropostas is reused for three entries: proposal classification
            ' (FE05), bid classification with "LANCESPREGAO" (FE12), and reclassification (FE17).
            ' The menu key and parameter string distinguish each use.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação da Proposta", enuFaseRoteiro.FaseExterna, False, "frmClassificacaoPropostas", "mnuPregao_FE05", "glbParametro|PREGAO|", False, , , 3)
            ' frmDesclassificacaoFornecedor also serves Inabilitação further down. The parameter
            ' string sets the window caption and "Tipo": 1 here, 0 for Inabilitação.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuPregao_FE051", "Me.Caption|Desclassificação|Tipo|1|glbParametro|PREGAO|", False, , , 3)
            ' frmMapa appears twice. "PregaoA" marks the comparison before the bids and "PregaoD"
            ' the one after them (FE13).
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo (Antes dos Lances)", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuPregao_FE06", "glbParametro|PregaoA|", False, , , 3)
            ' These entries leave the parameter-string position empty and so use the default of
            ' CriaDefinicaoFasesInclui.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação Lances Sucess.", enuFaseRoteiro.FaseExterna, True, "frmHabilitaLance", "mnuPregao_FE07", , False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lances do Pregão", enuFaseRoteiro.FaseExterna, True, "frmLancePregao", "mnuPregao_FE09", , False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase de Negociação", enuFaseRoteiro.FaseExterna, False, "frmFaseNegociacao", "mnuPregao_FE10", , False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação dos Lances", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostas", "mnuPregao_FE12", "glbParametro|LANCESPREGAO|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo (Depois dos Lances)", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuPregao_FE13", "glbParametro|PregaoD|", False, , , 3)

            ' The caption is read from the description attached to
            ' enuMenuFaseProcesso.RateioPropostaPorLote, not written as a literal.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsEnumValueUtils.BuscaDescricao(clsFasesProcessoService.enuMenuFaseProcesso.RateioPropostaPorLote), enuFaseRoteiro.FaseExterna, False, "frmRateioPropostaLote", "mnuPregao_FE14", "glbParametro|PREGAO|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuPregao_FE15", "glbParametro|PREGAO|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Inabilitação", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuPregao_FE16", "Me.Caption|Inabilitação|Tipo|0|glbParametro|PREGAO|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reclassificação", enuFaseRoteiro.FaseExterna, False, "frmClassificacaoPropostas", "mnuPregao_FE17", "glbParametro|PREGAO|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", "mnuPregao_FE18", , True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", "mnuPregao_FE19", , True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuPregao_FE27", , True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuPregao_FE20", , True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuPregao_FE21", , True, , , 3)
            ' Suspension entries are added by the shared helper at this point, between Revogação
            ' and Licitação Deserta. It is always passed the Roteiro call type, together with
            ' parProcesso and lngMenu.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.Roteiro, parProcesso, lngMenu)
            ' frmDeserta serves both Deserta (FE22) and Frustrada (FE23). The only difference is
            ' the caption passed through "Me.Caption".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuPregao_FE22", "Me.Caption|Licitação Deserta|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuPregao_FE23", "Me.Caption|Licitação Frustrada|", False, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuPregao_FE24", , True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuPregao_FE25", , True, , , 3)
            ' The shared helper adds the homologation publication entries immediately after
            ' Homologação, using the same fixed call type, process and lngMenu as the suspension
            ' helper.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.Roteiro, parProcesso, lngMenu)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuPregao_FE26", , True, , , 3)
            ' State-specific external-phase entries are added under the key "mnuPregao_FE28",
            ' depending on parTipoChamada.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuPregao_FE28")
            ' Histórico do Pregão carries an auxiliary-menu key (MA10) but is filed under
            ' FaseExterna, so it appears with the external phase.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico do Pregão", enuFaseRoteiro.FaseExterna, False, "frmHistoricoPregao", "mnuPregao_MA10", , False, , , 3)

            ' Level 2 header "mnuPregao_MA" for the auxiliary menu, in permission-menu mode only.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro,
                                             enuTipoRoteiro.FaseProcesso,
                                             "Menu Auxiliar",
                                             "mnuPregao_MA",
                                             2)
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuPregao_MA01", , True, , , 3)
            ' State-specific auxiliary entries are generated from the bare prefix "mnuPregao"
            ' rather than a full key.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuPregao", True)

            ' These two values feed only the Anexos parameter string below.
            Dim intProcesso As Integer
            Dim intAnoProcesso As Short
            ' In permission-menu mode, parProcesso is not read here, and the Anexos parameter
            ' becomes "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|". In every other mode, the
            ' process number and year are copied from parProcesso.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                intAnoProcesso = 0
                intProcesso = 0
            Else
                intAnoProcesso = parProcesso.DtAnoProcesso
                intProcesso = parProcesso.NrProcesso
            End If

            ' The Anexos parameter passes the process number and year as labelled pairs. For a
            ' process numbered 15, the middle part reads "nrProcesso|15|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuPregao_MA06", "glbParametro|0|nrProcesso|" & CStr(intProcesso) & "|dtAnoProcesso|" & CStr(intAnoProcesso) & "|", True, , , 3)
            ' Evento is added only when EstadoPossuiEvento returns True. Its parameter carries the
            ' integer of enuModuloEvento.Licitacoes after "Modulo|".
            If EstadoPossuiEvento() Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuPregao_MA15", "Modulo|" & CInt(enuModuloEvento.Licitacoes) & "||||", True, , , 3)
            ' The balance query entry depends on the global glbinIntegradoCP flag. Like Comissão,
            ' it passes no optional arguments.
            If modLCLIB.glbinIntegradoCP Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuPregao_MA07")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuPregao_MA09", , True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuPregao_MA11", , True, , , 3)
            ' Cancelamento do Vencedor is added only when
            ' EstadoPossuiCancelamentoVencedorLicitacao returns True.
            If EstadoPossuiCancelamentoVencedorLicitacao() Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuPregao_MA12", , True, , , 3)
            ' Manutenção do Processo (MA14) is added only when the configured state is RS.
            If glbUF.Value = "RS" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuPregao_MA14", , True, , , 3)
            End If
            ' Manutenção de Prazos reopens frmProcessoLicitatorio, the form used by the first
            ' internal-phase entry. The extra "@Manute" element in the parameter string separates
            ' this use from that one.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Prazos", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoLicitatorio", "mnuPregao_MA16", "glbParametro|8|@Manute|", True, , , 3)
            ' The Audesp maintenance entry is added only when glbPrefeitura.UF is SP.
            If glbPrefeitura.UF = enuUF.SP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuPregao_MA17", , True, , , 3)
            End If
            ' More process-maintenance entries from the shared helper follow.
            ' AdicionaFaseManutencaoProcessoPR then receives lngMenu and the Pregão law value.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.Roteiro, parProcesso, lngMenu)
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, lngMenu, lngLeiLicitacao)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuPregao_MA18", , True, , , 3)

            ' The TCE/MG maintenance entry is added only when glbUF compares equal to "MG".
            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuPregao_MA19", , True, , , 3)
            End If

            ' The responsible-persons entry depends on EstadoPossuiResponsavelLicitacao, not on a
            ' direct state comparison.
            If EstadoPossuiResponsavelLicitacao() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuPregao_MA20", , True, , , 3)
            End If

            ' Budget-allocation and extra-account entries from the shared helper are the last
            ' auxiliary items, added before the print group.
            subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.Roteiro, parProcesso, lngMenu)

            ' Level 2 header "mnuPregao_FD" for the print group, in permission-menu mode only.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro,
                                             enuTipoRoteiro.FaseProcesso,
                                             "Impressão",
                                             "mnuPregao_FD",
                                             2)
            End If

            ' Print entries pass "Impressão" where the other groups pass a form name. Their
            ' parameter string begins with "cls|" followed by the printing routine's name, and
            ' some add glbParametro or "UtilizaClasse|True|" pairs.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD01", "cls|Imprime_ProcessoLicitatorio|glbParametro|8|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|48|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD03", "cls|Imprime_LaudoAnalise|glbParametro|8|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD17", "cls|Imprime_ImprimeDocumento|glbParametro|448128|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD04", "cls|Imprime_RelJuntada|glbParametro|48|", True, , , 3)
            ' The reserve print captions include the current exercise from modLCLIB.glbExercicio.
            ' For an exercise value E, the caption reads "Reserva de Recurso (E)".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & CStr(modLCLIB.glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD05", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva (" & CStr(modLCLIB.glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD06", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD07", "cls|Imprime_ReciboEntrega|glbParametro|1|", True, , , 3)
            ' Credenciamento printing uses key FD77, outside the FD01–FD17 range of the other
            ' print keys.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Credenciamento", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD77", "cls|Imprime_Credenciamento|glbParametro|1|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD08", "cls|Imprime_ParecerTecnico|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD09", "cls|Imprime_ParecerModalidade", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD10", "cls|Imprime_Anulacao|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD11", "cls|Imprime_Revogacao|", True, , , 3)
            ' Deserta and Frustrada printing share Imprime_Deserta and differ only in the text
            ' after glbParametro, mirroring the frmDeserta entries above.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD12", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD13", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, , , 3)
            ' Adjudicação, Homologação and Ata printing add "UtilizaClasse|True|" after the
            ' routine name, which the other print entries do not.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD14", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD15", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, , , 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregao_FD16", "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, , , 3)

        Catch ex As Exception

            ' The error is shown through ExibeException and the method returns without rethrowing.
            ' The caller therefore receives a partially built roteiro and no exception.
            ExibeException(Nothing)
            Exit Sub

        End Try

    End Sub

#End Region

End Module

' Builds the phase and menu definition for a price-registration pregão (Pregão SRP) under Lei
' 8.666 by appending entries to the given roteiro in a fixed order: internal phase, external
' phase, auxiliary menu, then print entries. Each entry pairs a caption, a phase group, a flag, a
' form name, a menu key prefixed with mnuPregaoSRP_, and an optional pipe-delimited key|value
' parameter string for the target. When the call type is PermissoesMenu, group header entries are
' also added. The process-dependent checks are written so they do not read the process's
' properties in that mode. The state (UF), the integration flag and several service checks decide
' which optional entries are added.
Imports Torravo.LC.clsFasesProcessoService
Imports Newtonsoft.Json
Imports [AS].Comum
Imports [AS].GridPaginada
Imports [AS].PainelProcesso
Imports LC.Resources

Partial Module modFasesProcesso

    ''' <summary>
    ''' Adds every entry straight into parRoteiro and returns nothing. A caller reads the outcome
    ''' from the roteiro. Within a group, the order of the calls is the order the entries are
    ''' appended.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Pregao_SRP(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)

        ' Any exception ends the routine early. The entries added before the failure stay in
        ' parRoteiro and the rest are never added.
        Try

            ' Fixed value passed unchanged to the four helpers that add suspension, homologation
            ' publication, other-maintenance and PR maintenance entries.
            Const glbParAnoJulgRecp As Short = 490
            ' The law is fixed for this routine. It supplies both the caption suffix of the root
            ' menu and the law argument of AdicionaFaseManutencaoProcessoPR.
            Const parLeiLicitacao As enuLeiLicitacao = enuLeiLicitacao.Lei_8666_Licitacao

            ' Root header at level 1; the group headers below use level 2. Header entries are
            ' added only when building menu permissions, never when the roteiro is built for an
            ' actual process.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Pregão SRP" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(parLeiLicitacao), "mnuPregaoSRP_", 1)

            ' The "Fase Interna" header's key is the prefix of the internal-phase keys that follow
            ' (mnuPregaoSRP_FI0x).
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuPregaoSRP_FI", 2)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.PregaoRegistroPrecoLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmProcessoLicitatorio", clsMenuProcessoLicitatorioRepository.PregaoRegistroPrecoLei8666.Tag, "glbParametro|89|", True)

            ' Parameter strings are alternating key|value pairs ending in a pipe. Entries that
            ' omit trailing arguments take whatever defaults CriaDefinicaoFasesInclui declares.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuPregaoSRP_FI02", "glbParametro|48|", True)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, "frmLaudoAnalise", "mnuPregaoSRP_FI03", "glbParametro|8|", True)
            ' The generic document-printing form gets its window caption through the Me.Caption
            ' pair in the parameter string, not from the entry caption.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuPregaoSRP_FI09", "glbParametro|448128|Me.Caption|Aviso de Licitação|", True)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuPregaoSRP_FI06", "glbParametro|48|", True)

            ' The mandatory flag of this phase is not a literal but the module-level
            ' _defineFasePublicacaoObrigatoria. The publication screen type enum is concatenated
            ' into the string as its numeric value.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, _defineFasePublicacaoObrigatoria, "frmPublicacao", "mnuPregaoSRP_FI07", "glbParametro|48|TipoTelaPublicacao|" & enuTipoTelaPublicacao.TelaPadrao & "|", True)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuPregaoSRP_FI08", "glbParametro|1|", True)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Rateio de Itens entre Órgãos", enuFaseRoteiro.FaseInterna, False, "frmRateioItemOrgao", "mnuPregaoSRP_FI10", Nothing, True)

            'Fase Externa
            '------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuPregaoSRP_FE", 2)

            ' Whether the commission phase is mandatory is decided by the service from the call
            ' type and the process, so it can differ per process.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuPregaoSRP_FE01")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Sessão Pública", enuFaseRoteiro.FaseExterna, True, "frmPregao", "mnuPregaoSRP_FE02")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Credenciamento", enuFaseRoteiro.FaseExterna, True, "frmCredenciamento", "mnuPregaoSRP_FE03", "glbParametro|PREGAO|", False)

            ' The proponent-maintenance phase is added only when this check, given the call type
            ' and the process, returns True.
            If AdicionaFaseManutencaoProponentesPregao(parTipoChamada, parProcesso) Then

                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Proponentes", enuFaseRoteiro.FaseExterna, False, "frmManutencaoProponente", "mnuPregaoSRP_FE33", Nothing, True)

            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuPregaoSRP_FE04", "glbParametro|PREGAO|", False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação da Proposta", enuFaseRoteiro.FaseExterna, False, "frmClassificacaoPropostasRP", "mnuPregaoSRP_FE05", Nothing, False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuPregaoSRP_FE051", "Me.Caption|Desclassificação|Tipo|1|glbParametro|PREGAO|", False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo (Antes dos Lances)", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuPregaoSRP_FE06", "glbParametro|PregaoA|", False)

            ' The successive-bid qualification and the bids themselves are flagged True, as are
            ' the public session and credentialing.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação Lances Sucess.", enuFaseRoteiro.FaseExterna, True, "frmHabilitaLance", "mnuPregaoSRP_FE07", Nothing, False)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lances do Pregão", enuFaseRoteiro.FaseExterna, True, "frmLancePregao", "mnuPregaoSRP_FE09", Nothing, False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase de Negociação", enuFaseRoteiro.FaseExterna, False, "frmFaseNegociacao", "mnuPregaoSRP_FE10", Nothing, False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação dos Lances", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostasRP", "mnuPregaoSRP_FE12", "glbParametro|LANCESPREGAO|", False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo (Depois dos Lances)", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuPregaoSRP_FE13", "glbParametro|PregaoD|", False)
            ' Caption is taken from the description attached to the RateioPropostaPorLote enum
            ' member, so changing that description renames this entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsEnumValueUtils.BuscaDescricao(clsFasesProcessoService.enuMenuFaseProcesso.RateioPropostaPorLote), enuFaseRoteiro.FaseExterna, False, "frmRateioPropostaLote", "mnuPregaoSRP_FE14", "glbParametro|PREGAO|", False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuPregaoSRP_FE15", "glbParametro|PREGAO|", False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Inabilitação", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuPregaoSRP_FE16", "Me.Caption|Inabilitação|Tipo|0|glbParametro|PREGAO|", False)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reclassificação", enuFaseRoteiro.FaseExterna, False, "frmClassificacaoPropostasRP", "mnuPregaoSRP_FE17", "glbParametro|PREGAO|", False)

            ' These three entries omit the parameter string and the last argument.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", "mnuPregaoSRP_FE19")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", "mnuPregaoSRP_FE20")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuPregaoSRP_FE27")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuPregaoSRP_FE21")
            ' The suspension helper that follows is given Criacao as its call type, whatever
            ' parTipoChamada holds.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuPregaoSRP_FE22")
            'Situação de Processo
            '--------------------
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.Criacao, parProcesso, glbParAnoJulgRecp)
            '------

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuPregaoSRP_FE23", "Me.Caption|Licitação Deserta|", False)
            ' Same form as "Licitação Deserta". Only the Me.Caption value in the parameter
            ' separates the two outcomes.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuPregaoSRP_FE24", "Me.Caption|Licitação Frustrada|", False)
            ' Adjudication and homologation are flagged True. The homologation-publication entries
            ' come from the helper right after them.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuPregaoSRP_FE25")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuPregaoSRP_FE26")

            'Publicação de Homologação
            '--------------
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.Criacao, parProcesso, glbParAnoJulgRecp)
            '------

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Ata de Registro de Preços", enuFaseRoteiro.FaseExterna, True, "frmAtaRegistroPreco", "mnuPregaoSRP_FE28")

            If glbUF.Value = "PR" Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Complemento da Ata", enuFaseRoteiro.FaseExterna, False, "frmAtaComplemento", "mnuPregaoSRP_FE29")

            ' OrElse keeps inMaiordescontoTabela from being read in PermissoesMenu mode. Example:
            ' UF "SC", Criacao, process with inMaiordescontoTabela False: first part True, second
            ' True, so the entry is added to the external phase.
            If glbUF.Value <> "PR" And (parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse Not parProcesso.inMaiordescontoTabela) Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Registro de Preços", enuFaseRoteiro.FaseExterna, False, "frmManutencaoPreco", "mnuPregaoSRP_FE30")
            End If

            ' Removal of price registrations uses the NORMAL parameter value.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Registro de Preços", enuFaseRoteiro.FaseExterna, False, "frmDesabilitacaoRegistro", "mnuPregaoSRP_FE31", "glbParametro|NORMAL|")

            'Fase Externa UF
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuPregaoSRP_FE32")

            ' Listed under FaseExterna even though its key uses the MA prefix of the auxiliary
            ' menu.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico do Pregão", enuFaseRoteiro.FaseExterna, False, "frmHistoricoPregao", "mnuPregaoSRP_MA10", Nothing, False)

            'Menu Auxiliar
            '-------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuPregaoSRP_MA", 2)

            ' First auxiliary-menu entry; the UF-specific submenu helper below also receives the
            ' mnuPregaoSRP prefix.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuPregaoSRP_MA01")

            'Submenu UF
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuPregaoSRP", True)

            ' Process number and year for the attachments parameter. They are filled from
            ' parProcesso only outside PermissoesMenu mode.
            Dim parDtAnoProcesso As Short
            Dim parNrProcesso As Integer

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                parDtAnoProcesso = 0 : parNrProcesso = 0

            Else
                parDtAnoProcesso = parProcesso.DtAnoProcesso : parNrProcesso = parProcesso.NrProcesso

            End If

            ' The attachments form receives the process identity through the nrProcesso and
            ' dtAnoProcesso pairs built above.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuPregaoSRP_MA06", "glbParametro|0|nrProcesso|" & parNrProcesso & "|dtAnoProcesso|" & parDtAnoProcesso & "|", True)

            If clsFasesProcessoService.EstadoPossuiEvento Then
                ' The event module enum is concatenated as its number. Empty pairs follow it in
                ' the parameter string.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuPregaoSRP_MA15", "Modulo|" & enuModuloEvento.Licitacao & "||||")
            End If

            ' The balance lookup appears only when the global integration flag is set.
            If glbinIntegradoCP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuPregaoSRP_MA07")
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuPregaoSRP_MA09")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuPregaoSRP_MA11")

            ' Vendor cancellation is offered only when the service reports the state supports it.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuPregaoSRP_MA12")
            End If

            If glbUF.Value = "PR" And (parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse Not parProcesso.inMaiordescontoTabela) Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Registro de Preços", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoPreco", "mnuPregaoSRP_FE30")
            End If

            If glbUF.Value = "RS" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuPregaoSRP_MA14")
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Prazos", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoLicitatorio", "mnuPregaoSRP_MA16", "glbParametro|89|@Manute|")

            ' State check here compares glbPrefeitura.UF with the enum, while other checks compare
            ' glbUF as a string.
            If glbPrefeitura.UF = enuUF.SP Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuPregaoSRP_MA17")

            'Manutenção Processo Demais
            '--------------------------
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.Criacao, parProcesso, glbParAnoJulgRecp)
            '--------------------------

            '-------------------------------------------------------------------------------------------------------------------------------------------------
            AdicionaFaseManutencaoProcessoPR(parRoteiro, glbParAnoJulgRecp, parLeiLicitacao)
            '-------------------------------------------------------------------------------------------------------------------------------------------------

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuPregaoSRP_MA18")

            ' Compares the string form of glbUF itself rather than its Value property.
            If CStr(glbUF) = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuPregaoSRP_MA19")
            End If

            ' Added only when EstadoPossuiResponsavelLicitacao returns True.
            If EstadoPossuiResponsavelLicitacao() Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuPregaoSRP_MA21")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Inclusão de Órgãos", enuFaseRoteiro.MenuAuxiliar, False, "frmAdicionaOrgao", "mnuPregaoSRP_MA20")

            'Imprimir Fases
            '--------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuPregaoSRP_FD", 2)

            ' Print entries pass "Impressão" as the form name. The cls pair names the print
            ' routine to run, and the remaining pairs are its arguments.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD01", "cls|Imprime_ProcessoLicitatorio|glbParametro|8|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|48|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD03", "cls|Imprime_LaudoAnalise|glbParametro|8|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD17", "cls|Imprime_ImprimeDocumento|glbParametro|448128|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD04", "cls|Imprime_RelJuntada|glbParametro|48|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD07", "cls|Imprime_ReciboEntrega|glbParametro|1|")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Credenciamento", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD16", "cls|Imprime_Credenciamento|glbParametro|1|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD08", "cls|Imprime_ParecerTecnico|")
            ' Unlike its neighbours, this parameter string has no trailing pipe after the routine
            ' name.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD09", "cls|Imprime_ParecerModalidade")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD10", "cls|Imprime_Anulacao|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD11", "cls|Imprime_Revogacao|")

            ' One print routine handles both the deserted and frustrated outcomes. The
            ' glbParametro value carries which title to print.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD12", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD13", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|")
            ' These two print entries add UtilizaClasse|True to their parameter string, which the
            ' other print entries do not.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD14", "cls|Imprime_Adjudicacao|UtilizaClasse|True|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuPregaoSRP_FD15", "cls|Imprime_Homologacao|UtilizaClasse|True|")

        Catch ex As Exception
            ' Nothing is passed instead of ex, so the caught exception object does not reach the
            ' display routine.
            ExibeException(Nothing)
        End Try


    End Sub

End Module

' Builds the ordered list of phase definitions in parRoteiro for a leilão licitation process: a
' root item, then the Fase Interna, Fase Externa, Menu Auxiliar and Impressão groups, each
' followed by its entries. Group headings are added only when the call kind is PermissoesMenu,
' while phase entries are added on every call, so one routine fills both the permissions menu and
' the phase screen. Some entries depend on state settings held in globals (glbUF, glbPrefeitura,
' glbinIntegradoCP) or on clsFasesProcessoService checks. Shared module helpers insert suspension,
' homologation-publication, qualification and maintenance entries at fixed points in the order.
Imports [AS].Comum
Imports SULibrary.modSULIB

Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Appends entries to parRoteiro in display order and returns nothing. parTipoChamada decides
    ''' whether group headings are emitted and whether the process number is read. parProcesso goes
    ''' to the commission check and the shared helpers, and is read directly only for the Anexos
    ''' parameters when the call is not PermissoesMenu.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Leilao(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)
        Try
            ' Number and year for the Anexos parameter string; both stay zero in a
            ' permissions-menu build.
            Dim intDtAnoProcesso As Int16
            Dim lngNrProcesso As Integer


            ' A fixed value passed unchanged to the suspension, homologation-publication and
            ' maintenance helpers and to AdicionaFaseManutencaoProcessoPR; this method does
            ' nothing else with it.
            Dim llAdMarret As Int16 = 450
            ' Passed to AdicionaFaseManutencaoProcessoPR as the licitation kind of the entry it
            ' adds.
            Dim llFornece As enuLeiLicitacao = enuLeiLicitacao.Leilao

            ' Root item at level 1, labelled Leilão plus the abbreviation from
            ' RetornarSiglaLeiLicitacao. Like every CriaDefinicaoFasesIncluiMenu call here, it
            ' sits behind the PermissoesMenu check.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Leilão" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Leilao), "mnuLeilao_", 1)
            End If

            ' Group heading at level 2. Its tag mnuLeilao_FI is the prefix of the internal-phase
            ' entry tags that follow.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuLeilao_FI", 2)
            End If

            ' Each CriaDefinicaoFasesInclui call carries a caption, a phase group, a Boolean fifth
            ' argument, the form to open, a tag and a key|value| parameter string. It then ends
            ' with the same trailing arguments (True, AmbienteIntegrado, OpcionalDesmarcado, 3,
            ' Nothing, Nothing) in every call of this method. This first entry takes its caption
            ' and tag from clsMenuProcessoLicitatorioRepository.LeilaoLei8666 instead of literals.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.LeilaoLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmEditalLeilao", clsMenuProcessoLicitatorioRepository.LeilaoLei8666.Tag, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuLeilao_FI02", "glbParametro|45|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, "frmLaudoAnalise", "mnuLeilao_FI03", "glbParametro|5|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' A parameter string may hold several pairs, each closed by a pipe. Here glbParametro
            ' and Me.Caption are both sent to the form.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuLeilao_FI04", "glbParametro|445055|Me.Caption|Aviso de Licitação|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuLeilao_FI05", "glbParametro|45|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' The fifth argument is computed: True only when glbUF.Value is "RS". The string adds
            ' a TipoTelaPublicacao pair holding the numeric value CStr gives for
            ' enuTipoTelaPublicacao.Processo.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, glbUF.Value = "RS", "frmPublicacao", "mnuLeilao_FI06", "glbParametro|45|TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Processo) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuLeilao_FI07", "glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' Heading for the external-phase group; the FE entries below follow it, with
            ' helper-added entries placed between them.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuLeilao_FE", 2)
            End If

            ' The flag is decided by ComissaoObrigatoria from both the call kind and the process,
            ' not fixed here.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuLeilao_FE01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' The flag is True only when the state is PR.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, glbUF.Value = "PR", "frmListaPresenca", "mnuLeilao_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuLeilao_FE03", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' Whatever the qualification helper adds lands between Habilitação and Proposta, under
            ' the tag mnuLeilao_FE30. This helper receives the caller's parTipoChamada.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuLeilao_FE30")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuLeilao_FE04", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuLeilao_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuLeilao_FE06", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", "mnuLeilao_FE07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", "mnuLeilao_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuLeilao_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuLeilao_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuLeilao_FE11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' This helper and the two like it further down always receive TelaFase, whatever
            ' parTipoChamada was, along with parProcesso and llAdMarret. Its entries fall between
            ' Revogação and Licitação Deserta.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.TelaFase, parProcesso, llAdMarret)

            ' Deserta and Frustrada open the same form, frmDeserta; only the Me.Caption pair and
            ' the tag tell them apart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuLeilao_FE12", "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuLeilao_FE13", "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuLeilao_FE14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuLeilao_FE15", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' Homologation-publication entries go directly after Homologação.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.TelaFase, parProcesso, llAdMarret)

            ' State-specific external-phase entries close the group; the helper is given the tag
            ' mnuLeilao_FE16.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuLeilao_FE16")

            ' Heading for the auxiliary menu; every MenuAuxiliar entry below is appended after it.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuLeilao_MA", 2)
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuLeilao_MA01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' State-specific auxiliary entries fall between Composição and Anexos. This helper
            ' gets the bare prefix mnuLeilao instead of a finished tag.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuLeilao", False)

            ' In the permissions build the number and year are not read from parProcesso and are
            ' sent as zeros. Any other call kind reads them, so parProcesso must not be Nothing
            ' there; otherwise the NullReferenceException ends the build in the Catch below.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                intDtAnoProcesso = 0
                lngNrProcesso = 0
            Else
                intDtAnoProcesso = parProcesso.DtAnoProcesso
                lngNrProcesso = parProcesso.NrProcesso
            End If

            ' The string is built in pieces. With both values zero it becomes
            ' glbParametro|0|nrProcesso|0|dtAnoProcesso|0|. For process 15 with a year value of 7
            ' it ends in nrProcesso|15|dtAnoProcesso|7|.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuLeilao_MA06", "" _
                               & "glbParametro|0" _
                               & "|nrProcesso|" & CStr(lngNrProcesso) _
                               & "|dtAnoProcesso|" & CStr(intDtAnoProcesso) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' Added only when the service reports that the state has events. The & operator turns
            ' the enum into its number, giving Modulo|n|||| with four trailing pipes.
            If clsFasesProcessoService.EstadoPossuiEvento() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuLeilao_MA15", "" _
                                   & "Modulo|" & enuModuloEvento.Licitacao & "||||", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            ' The balance lookup appears only when glbinIntegradoCP is nonzero.
            If glbinIntegradoCP <> 0 Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuLeilao_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            ' Added only when the service check for winner cancellation returns True.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuLeilao_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            ' The state gates in this section read different globals. RS is tested through
            ' glbUF.Value, SP through glbPrefeitura.UF against enuUF.SP, and MG through glbUF.
            ' Each global must hold the right state for its entry to appear.
            If glbUF.Value = "RS" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuLeilao_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            If glbPrefeitura.UF = enuUF.SP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuLeilao_MA15", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            ' The remaining maintenance entries come from the helper. The service then adds its PR
            ' maintenance entry, receiving llAdMarret and llFornece.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.TelaFase, parProcesso, llAdMarret)

            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, llAdMarret, llFornece)

            ' Linha do Tempo is unconditional, so it always sits between the state-gated
            ' maintenance entries.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuLeilao_MA16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuLeilao_MA17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            ' Gated by the service check rather than by glbUF, although the caption names TCE/MG.
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuLeilao_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If


            ' In the print group every entry targets Impressão and names its routine in a
            ' cls|Imprime_…| pair. The glbParametro and UtilizaClasse pairs carry extra values to
            ' that routine.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuLeilao_FD", 2)
            End If

            ' Print entries all pass False as the fifth argument and reuse the captions of the
            ' screen entries, but their tags run under mnuLeilao_FD.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD01", "cls|Imprime_EditalLeilao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|54|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD03", "cls|Imprime_LaudoAnalise|glbParametro|5|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|445055|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD05", "cls|Imprime_RelJuntada|glbParametro|45|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD08", "cls|Imprime_ReciboEntrega|glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD09", "cls|Imprime_ListaPresenca|" & "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' UtilizaClasse|True| appears only on the Ata, Adjudicação and Homologação prints.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD10", "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD11", "cls|Imprime_ParecerTecnico|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD12", "cls|Imprime_ParecerModalidade", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD14", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD15", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' Deserta and Frustrada share Imprime_Deserta; the glbParametro value carries the
            ' caption text that separates them.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD16", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD17", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD18", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuLeilao_FD19", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        Catch ex As Exception
            ' Any exception stops the build at that point and is shown as a critical message built
            ' from Err. It is not rethrown, so the caller is left with parRoteiro holding only the
            ' entries added before the failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module

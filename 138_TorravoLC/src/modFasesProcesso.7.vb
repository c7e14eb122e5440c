' Builds the phase roadmap for a Law 8666 "Tomada de Preço Alienação" bidding process by appending
' entries to the caller's clsListaRoteiro in a fixed order: internal phase, external phase,
' auxiliary menu, then printing. Each entry ties a caption, a form or print class, a menu tag and
' a parameter string together. Group headers are added only when the roadmap is being built for
' menu permissions. Entries depend on UF, fiscal year, integration flags and state-capability
' queries. Shared helpers add modality-specific items, keyed by one modality code and one law
' constant.
Imports [AS].Comum
Imports LC.Resources
Imports LC.Comum
Imports SULibrary

Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Fills parRoteiro with every phase entry for this modality, in display order. When
    ''' parTipoChamada is PermissoesMenu, menu headers are interleaved and the attachment entry
    ''' carries zeros instead of process data. Otherwise parProcesso is read for its year and
    ''' number. Any exception is reported to the user rather than propagated.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Tomada_de_Preco_Alienacao(parRoteiro As clsListaRoteiro, _
                                             parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)

        ' Modality code handed to the suspension, homologation-publication and maintenance helpers
        ' so they register entries for this modality. Changing it changes which entries those
        ' helpers produce.
        Const MODALIDADE_TOMADA_PRECO As Short = 470

        ' Single law constant used both for the root menu caption suffix and for the PR
        ' maintenance phase helper, so the two stay consistent.
        Const TIPO_LEI As enuLeiLicitacao = enuLeiLicitacao.Lei8666

        Try

            ' Root menu node at depth 1. The trailing 1, 2 and 3 passed to the menu and entry
            ' calls mark the root, the group headers and the leaf entries.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Caption is the fixed text plus the law abbreviation returned for TIPO_LEI. The
                ' tag "mnuTomadaPrecoA_" is the prefix every header and entry tag below extends.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                        "Tomada de Preço Alienação" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(TIPO_LEI), _
                    "mnuTomadaPrecoA_", 1)
            End If

            ' Header tags use the prefix plus a group code (FI, FE, MA, FD). Each header is added
            ' right before the entries whose tags share that code.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Incluir menu Fase Interna
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                    "Fase Interna", "mnuTomadaPrecoA_FI", 2)
            End If

            ' The only entry whose caption and tag come from the shared menu repository rather
            ' than literals, so renaming it there changes this roadmap too.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                clsMenuProcessoLicitatorioRepository.AlienacaoBensTomadaPrecoLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmEditalAlienacao", _
                 clsMenuProcessoLicitatorioRepository.AlienacaoBensTomadaPrecoLei8666.Tag, "glbParametro" & cSP & 7 & cSP, True, _
                 enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Parameter strings are built as alternating key and value pieces, each followed by
            ' the cSP separator. For example, this one is "glbParametro", cSP, "47", cSP.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", _
                "mnuTomadaPrecoA_FI02", "glbParametro" & cSP & 47 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, "frmLaudoAnalise", _
                "mnuTomadaPrecoA_FI03", "glbParametro" & cSP & 9 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Besides glbParametro this passes a "Me.Caption" key with the caption text. The
            ' matching print entry further down passes only glbParametro.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", _
               "mnuTomadaPrecoA_FI04", "glbParametro" & cSP & 448063 & cSP & "Me.Caption" & cSP & "Aviso de Licitação", True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)


            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", _
                "mnuTomadaPrecoA_FI05", "glbParametro" & cSP & 50 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The fifth argument is computed here. It is True only when glbUF is "RS" and False
            ' for every other state.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Publicação", enuFaseRoteiro.FaseInterna, (glbUF.Value = "RS"), "frmPublicacao", _
                "mnuTomadaPrecoA_FI08", "glbParametro" & cSP & 47 & cSP & "TipoTelaPublicacao" & cSP & enuTipoTelaPublicacao.Publicacao & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Recibo de Entrega closes the internal phase. The FI tags skip 06 and 07, so new
            ' internal entries need a tag not already used below.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", _
                "mnuTomadaPrecoA_FI09", "glbParametro" & cSP & 1 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Incluir menu Fase Externa
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' External phase header. It is also guarded by PermissoesMenu, so in other call
                ' types the FE entries are added without a header.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                    "Fase Externa", "mnuTomadaPrecoA_FE", 2)
            End If

            ' The fifth argument for the commission entry comes from ComissaoObrigatoria, which
            ' receives both the call type and the process. This is the only entry where that value
            ' depends on parProcesso.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Comissão de Licitação", enuFaseRoteiro.FaseExterna, _
                clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", _
                "mnuTomadaPrecoA_FE01", Nothing, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The fiscal year selects the presence-list variant. For 2013 or earlier the fifth
            ' argument is always False. From 2014 on it is True only in PR, so exercise 2014 in PR
            ' gives True and exercise 2013 in PR gives False.
            If modLCLIB.glbExercicio <= 2013 Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                    "Lista de Presença", enuFaseRoteiro.FaseExterna, False, "frmListaPresenca", _
                    "mnuTomadaPrecoA_FE02", "glbParametro" & cSP & "NORMAL" & cSP, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            Else
                ' Same form, tag and parameters as the branch above. Only the fifth argument
                ' differs.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                   "Lista de Presença", enuFaseRoteiro.FaseExterna, (glbUF.Value = "PR"), "frmListaPresenca", _
                   "mnuTomadaPrecoA_FE02", "glbParametro" & cSP & "NORMAL" & cSP, True, _
                   enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Habilitação, Proposta Comercial, Adjudicação and Homologação are the external
            ' entries added with True in the fifth position.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", _
                "mnuTomadaPrecoA_FE03", "glbParametro" & cSP & "NORMAL" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The qualification helper gets its own tag, FE30. It is called here so its entries
            ' fall between habilitation and the commercial proposal.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, _
                "mnuTomadaPrecoA_FE30")

            ' Uses "PROPOSTA" as the glbParametro value where the neighbouring external entries
            ' pass "NORMAL".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", _
                "mnuTomadaPrecoA_FE04", "glbParametro" & cSP & "PROPOSTA" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", _
                "mnuTomadaPrecoA_FE05", "glbParametro" & cSP & "NORMAL" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                 "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", _
                 "mnuTomadaPrecoA_FE06", "glbParametro" & cSP & "NORMAL" & cSP, True, _
                 enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Entries passing Nothing as the parameter string give the form no key/value arguments
            ' at all.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", _
                "mnuTomadaPrecoA_FE08", Nothing, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                  "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", _
                  "mnuTomadaPrecoA_FE09", Nothing, True, _
                  enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", _
                   "mnuTomadaPrecoA_FE10", Nothing, True, _
                   enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", _
                  "mnuTomadaPrecoA_FE11", Nothing, True, _
                  enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                 "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", _
                    "mnuTomadaPrecoA_FE12", Nothing, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                 "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", _
                    "mnuTomadaPrecoA_FE13", Nothing, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Passes the fixed ImpressaoPermissoesMenu call type rather than parTipoChamada, so
            ' the helper sees the same value whichever way this routine was invoked.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.ImpressaoPermissoesMenu, parProcesso, MODALIDADE_TOMADA_PRECO)

            ' Deserta and Frustrada open the same form, frmDeserta. They differ only in the
            ' Me.Caption value, which is the form's way to tell the two cases apart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                 "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", _
                    "mnuTomadaPrecoA_FE14", "Me.Caption" & cSP & "Licitação Deserta" & cSP, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                 "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", _
                    "mnuTomadaPrecoA_FE15", "Me.Caption" & cSP & "Licitação Frustrada" & cSP, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Adjudicação precedes Homologação here and again in the print group. The
            ' homologation-publication helper is called right after both.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                 "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", _
                    "mnuTomadaPrecoA_FE16", Nothing, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                    "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", _
                    "mnuTomadaPrecoA_FE17", Nothing, True, _
                    enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Homologation publication entries are added immediately after Homologação, using the
            ' same fixed call type and modality code as the suspension helper.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.ImpressaoPermissoesMenu, _
                    parProcesso, MODALIDADE_TOMADA_PRECO)

            ' Appends the state-specific external phase items, which receive the FE18 tag. This
            ' call runs in every call type.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuTomadaPrecoA_FE18")

            ' The auxiliary menu header follows the same rule as the other headers and is added
            ' only for PermissoesMenu.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Incluir menu Menu Auxiliar
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                    "Menu Auxiliar", "mnuTomadaPrecoA_MA", 2)
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                           "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", _
                           "mnuTomadaPrecoA_MA01", Nothing, True, _
                           enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                            "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", _
                            "mnuTomadaPrecoA_MA10", Nothing, True, _
                            enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' State-specific auxiliary items are added here, before Anexos. This helper receives
            ' the bare tag prefix rather than a full tag, and True as its last argument.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuTomadaPrecoA", True)


            Dim intAno As Short
            Dim lngNrProcesso As Integer

            ' In PermissoesMenu mode no specific process exists, so zeros fill the year and
            ' number. In other modes parProcesso must be non-null because its fields are read.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                intAno = 0
                lngNrProcesso = 0
            Else
                intAno = parProcesso.DtAnoProcesso
                lngNrProcesso = parProcesso.NrProcesso
            End If


            ' The process number and year become key/value pairs. For example, process 15 of 2024
            ' yields "nrProcesso", cSP, "15", cSP, "dtAnoProcesso", cSP, "2024", cSP after the
            ' glbParametro pair.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                             "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", _
                             "mnuTomadaPrecoA_MA06", "glbParametro" & cSP & 0 & cSP & "nrProcesso" & cSP & lngNrProcesso & cSP & "dtAnoProcesso" & cSP & intAno & cSP, True, _
                             enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Evento is offered only where the service reports that the state has events.
            If clsFasesProcessoService.EstadoPossuiEvento() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                         "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", _
                         "mnuTomadaPrecoA_MA15", "Modulo" & cSP & 1 & cSP & cSP & cSP & cSP & "", True, _
                         enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If


            ' Balance consultation is added only when glbinIntegradoCP is set.
            If glbinIntegradoCP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                       "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", _
                       "mnuTomadaPrecoA_MA07", Nothing, True, _
                       enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' The winner-cancellation entry is gated by a state-capability query from the service,
            ' not by a UF literal.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                           "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", _
                           "mnuTomadaPrecoA_MA11", Nothing, True, _
                           enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Process maintenance via frmManutencaoProcesso is offered only when glbUF is "RS".
            If glbUF.Value = "RS" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                         "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", _
                         "mnuTomadaPrecoA_MA14", Nothing, True, _
                         enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' This check reads glbPrefeitura.UF against the enum, unlike the glbUF string
            ' comparisons around it.
            If glbPrefeitura.UF = enuUF.SP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                            "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", _
                            "mnuTomadaPrecoA_MA15", Nothing, True, _
                            enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Adds the maintenance entries for the remaining states through the shared helper,
            ' with the fixed call type and this modality's code.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.ImpressaoPermissoesMenu, _
                parProcesso, MODALIDADE_TOMADA_PRECO)

            ' PR maintenance phase is delegated to the service with both the modality code and the
            ' law, so it appears after the other maintenance entries.
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, MODALIDADE_TOMADA_PRECO, TIPO_LEI)


            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                       "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", _
                       "mnuTomadaPrecoA_MA16", Nothing, True, _
                       enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Adds the TCE/MG maintenance entry only for MG. This condition compares glbUF itself
            ' rather than glbUF.Value.
            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                  "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", _
                  "mnuTomadaPrecoA_MA17", Nothing, True, _
                  enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Responsible-party entry is gated by a service query rather than a UF literal, even
            ' though its caption names TCE/MG.
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                                 "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", _
                                                 "mnuTomadaPrecoA_MA18", Nothing, True, _
                                                 enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If


            ' Print header. The FD entries below mirror most internal and external entries under a
            ' different group.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Incluir menu Impressão
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                    "Impressão", "mnuTomadaPrecoA_FD", 2)
            End If

            ' Print entries pass "Impressão" where other entries pass a form name. Their parameter
            ' string starts with a "cls" key naming an Imprime_ class, followed by that class's
            ' own key/value pairs.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Edital", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD01", "cls" & cSP & "Imprime_EditalAlienacao" & cSP & "glbParametro" & cSP & 7 & cSP, True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD02", "cls" & cSP & "Imprime_DocumentosExigidos" & cSP & "glbParametro" & cSP & 47 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD03", "cls" & cSP & "Imprime_LaudoAnalise" & cSP & "glbParametro" & cSP & 9 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Prints the same document id as the internal-phase Aviso de Licitação but without the
            ' Me.Caption pair.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD04", "cls" & cSP & "Imprime_ImprimeDocumento" & cSP & "glbParametro" & cSP & 448063 & cSP, True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)


            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD05", "cls" & cSP & "Imprime_RelJuntada" & cSP & "glbParametro" & cSP & 50 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD08", "cls" & cSP & "Imprime_ReciboEntrega" & cSP & "glbParametro" & cSP & 1 & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Unlike the external-phase list, the printed presence list has no year or UF
            ' condition, so it is always added.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Lista de Presença", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD09", "cls" & cSP & "Imprime_ListaPresenca" & cSP & "glbParametro" & cSP & "NORMAL" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Ata, Adjudicação and Homologação prints pass "UtilizaClasse" with the text "True"
            ' instead of a glbParametro pair.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD10", "cls" & cSP & "Imprime_ImprimeAta" & cSP & "UtilizaClasse" & cSP & "True" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD11", "cls" & cSP & "Imprime_ParecerTecnico" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD12", "cls" & cSP & "Imprime_ParecerModalidade", True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)


            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD14", "cls" & cSP & "Imprime_Anulacao" & cSP, True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD15", "cls" & cSP & "Imprime_Revogacao" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)


            ' Both Deserta and Frustrada print through Imprime_Deserta and are told apart only by
            ' the glbParametro text.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD16", "cls" & cSP & "Imprime_Deserta" & cSP & "glbParametro" & cSP & "Licitação Deserta" & cSP, True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD17", "cls" & cSP & "Imprime_Deserta" & cSP & "glbParametro" & cSP & "Licitação Frustrada" & cSP, True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", _
                "mnuTomadaPrecoA_FD18", "cls" & cSP & "Imprime_Adjudicacao" & cSP & "UtilizaClasse" & cSP & "True" & cSP, True, _
                enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
               "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", _
               "mnuTomadaPrecoA_FD19", "cls" & cSP & "Imprime_Homologacao" & cSP & "UtilizaClasse" & cSP & "True" & cSP, True, _
               enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)


        Catch ex As Exception
            ' Shows the translated error from Err as a critical message box and ends the routine.
            ' Entries added before the failure stay in parRoteiro, since nothing is removed here.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


End Module

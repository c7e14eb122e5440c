' Builds the whole route of Convite entries (internal phase, external phase, auxiliary menu and
' printing) and passes each one to parRoteiro through CriaDefinicaoFasesInclui or one of the
' subAdicionaMenu and CriaDefinicaoFases_*_UF helpers. The caller's switch is parTipoChamada: with
' PermissoesMenu it also emits the grouping headers through CriaDefinicaoFasesIncluiMenu and uses
' zero for the process number and year instead of reading them from parProcesso. Several entries
' depend on shared global state (glbUF, glbPrefeitura.UF, glbinIntegradoCP, glbExercicio and the
' clsFasesProcessoService flags), so the same call can give different entries per installation.
' Entries reach parRoteiro in exactly the order of the calls in the source, block after block.
Partial Public Module modFasesProcesso




    ''' <summary>
    ''' Takes the route being filled, the kind of call, and the process whose number and year feed
    ''' the Anexos entry. Every direct entry ends with the same trailing arguments (True,
    ''' AmbienteIntegrado, OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString), so only the
    ''' caption, phase group, Boolean flag, form name, tag and parameter string tell entries apart.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Convite(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)

        ' Everything runs inside a single Try, so an exception in any call stops all later
        ' entries; the ones passed before the failure are not undone here.
        Try
            ' Filled just before the Anexos entry and used only in its parameter string.
            Dim intDtAnoProcesso As Short
            Dim lngNrProcesso As Integer
            ' Used only in the call to AdicionaFaseManutencaoProcessoPR; the suspension,
            ' homologation, maintenance and budget helpers get the same 430 as a literal, so a
            ' change of modality has to touch every one of them.
            Dim intModalidade As Short = 430
            ' Fixed to the federal law and, like intModalidade, read only by
            ' AdicionaFaseManutencaoProcessoPR; the top menu caption asks for the federal acronym
            ' directly instead of using this variable.
            Dim parLeiLicita As enuLeiLicitacao = enuLeiLicitacao.LeiFederal

            ' The top-level header is emitted only when building menu permissions, with level 1,
            ' while the group headers below use level 2. The caption is "Convite" joined directly
            ' to the acronym returned for the federal law, with no separator between them.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Convite" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.LeiFederal), "mnuConvite_", 1)
            End If

            ' Group header for the internal-phase entries that follow. In any mode other than
            ' PermissoesMenu the entries are still added, only without their headers.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Fase Interna", "mnuConvite_FI", 2)
            End If

            ' The first entry takes its caption and tag from
            ' clsMenuProcessoLicitatorioRepository.ConviteLei8666 instead of literals, so renaming
            ' it there also renames it here. The same form, frmProcessoLicitatorio, comes back
            ' later as "Manutenção de Prazos" with "@Manute|" added to the parameter.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     clsMenuProcessoLicitatorioRepository.ConviteLei8666.Caption, enuFaseRoteiro.FaseInterna, _
                                     True, "frmProcessoLicitatorio", clsMenuProcessoLicitatorioRepository.ConviteLei8666.Tag, "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Documentação Obrigatória and Termo de Documentação open different forms but pass the
            ' same "glbParametro|43|" string; the printing block repeats that pairing for FD02 and
            ' FD06.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, _
                                     True, "frmDocumentosExigidos", "mnuConvite_FI02", "glbParametro|43|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Tags follow prefix_group plus a two-digit suffix (FI, FE, MA, FD). Suffixes are not
            ' in call order, and no two direct calls in this method share a tag, so a new entry
            ' needs a suffix not yet used here.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, _
                                     False, "frmLaudoAnalise", "mnuConvite_FI03", "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' The two parameter pieces are joined into "glbParametro|443042|Me.Caption|Aviso de
            ' Licitação|", a chain of key|value| pairs. Edital de Convocação below uses the same
            ' form with its own number and caption.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Aviso de Licitação", enuFaseRoteiro.FaseInterna, _
                                     False, "frmImprimeDocumento", "mnuConvite_FI04", "glbParametro|443042|" & _
                                     "Me.Caption|Aviso de Licitação|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Edital de Convocação", enuFaseRoteiro.FaseInterna, _
                                     False, "frmImprimeDocumento", "mnuConvite_FI05", "glbParametro|543043|" & _
                                     "Me.Caption|Edital de Convocação|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Termo de Documentação", enuFaseRoteiro.FaseInterna, _
                                     False, "frmRelJuntada", "mnuConvite_FI06", "glbParametro|43|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Reserva de Recurso and Dispensa de Reserva open the same form,
            ' frmSolicitacaoDispensaReserva, and differ only in the glbParametro value
            ' ("Solicitacao" versus "Dispensa - Processo") and in the Boolean flag.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Reserva de Recurso", enuFaseRoteiro.FaseInterna, _
                                     True, "frmSolicitacaoDispensaReserva", "mnuConvite_FI07", "glbParametro|Solicitacao", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, _
                                     False, "frmSolicitacaoDispensaReserva", "mnuConvite_FI08", "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' The Boolean here is computed by _defineFasePublicacaoObrigatoria() rather than
            ' written as a literal. Concatenating enuTipoTelaPublicacao.Processo inserts its
            ' numeric value, so the string reads "glbParametro|43|TipoTelaPublicacao|<number>|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Publicação", enuFaseRoteiro.FaseInterna, _
                                     _defineFasePublicacaoObrigatoria(), "frmPublicacao", "mnuConvite_FI09", "glbParametro|43|TipoTelaPublicacao|" & enuTipoTelaPublicacao.Processo & "|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' The two branches are identical except for the Boolean flag: True only when
            ' glbUF.Value is "RS", False for every other state. The tag FI10 is the same in both,
            ' so exactly one Recibo de Entrega entry is produced.
            If (glbUF.Value = "RS") Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Recibo de Entrega", enuFaseRoteiro.FaseInterna, _
                                         True, "frmReciboEntrega", "mnuConvite_FI10", "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            Else
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Recibo de Entrega", enuFaseRoteiro.FaseInterna, _
                                        False, "frmReciboEntrega", "mnuConvite_FI10", "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, _
                                        enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            ' Header for the external-phase group. Entries from here on pass
            ' enuFaseRoteiro.FaseExterna until the auxiliary menu starts.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Fase Externa", "mnuConvite_FE", 2)
            End If

            ' The flag comes from ComissaoObrigatoria, which gets both the kind of call and the
            ' process, so the result can vary per process. The parameter is Nothing instead of a
            ' string.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Comissão de Licitação", enuFaseRoteiro.FaseExterna, _
                                     clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuConvite_FE01", _
                                     Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' The flag is the result of the comparison itself: True when glbUF.Value is "PR",
            ' otherwise False, for example False for "RS".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Lista de Presença", enuFaseRoteiro.FaseExterna, _
                                     (glbUF.Value = "PR"), "frmListaPresenca", "mnuConvite_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, _
                                     True, "frmExtratoHabilitacao", "mnuConvite_FE03", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Manutenção de Proponentes sits between Habilitação (FE03) and Proposta Comercial
            ' (FE04) even though its tag is FE21, because position comes from call order, not from
            ' the suffix.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Manutenção de Proponentes", enuFaseRoteiro.FaseExterna, _
                                     False, "frmManutencaoProponente", "mnuConvite_FE21", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' The qualification entries, if any, come from the helper under tag "mnuConvite_FE30"
            ' and land at this point, before Proposta Comercial.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuConvite_FE30")

            ' Proposta Comercial is one of the external entries passed with True, along with
            ' Habilitação, Classificação, Empate Ficto, Adjudicação and Homologação.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Proposta Comercial", enuFaseRoteiro.FaseExterna, _
                                     True, "frmPropostaComercial", "mnuConvite_FE04", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, _
                                     False, "frmDesclassificacaoFornecedor", "mnuConvite_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, _
                                     False, "frmMapa", "mnuConvite_FE06", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Classificação de Propostas", enuFaseRoteiro.FaseExterna, _
                                     True, "frmClassificacaoPropostas", "mnuConvite_FE07", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Empate Ficto carries tag FE20 but comes right after Classificação de Propostas
            ' (FE07) in call order.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Empate Ficto", enuFaseRoteiro.FaseExterna, _
                                     True, "frmEmpateFictoPL", "mnuConvite_FE20", "glbParametro|Empate Ficto|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Impressão de Ata", enuFaseRoteiro.FaseExterna, _
                                     False, "frmImprimeAta", "mnuConvite_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Técnico", enuFaseRoteiro.FaseExterna, _
                                     False, "frmParecerTecnico", "mnuConvite_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Jurídico", enuFaseRoteiro.FaseExterna, _
                                     False, "frmParecerModalidade", "mnuConvite_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Recurso Administrativo", enuFaseRoteiro.FaseExterna, _
                                     False, "frmExtratoRecurso", "mnuConvite_FE11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Anulação de Processo", enuFaseRoteiro.FaseExterna, _
                                     False, "frmAnulacao", "mnuConvite_FE12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Revogação de Processo", enuFaseRoteiro.FaseExterna, _
                                     False, "frmRevogacao", "mnuConvite_FE13", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' This helper gets the fixed value enuTipoChamadaRoteiro.FasesProcesso, not
            ' parTipoChamada, so its behaviour does not follow the PermissoesMenu switch. It also
            ' gets the literal modality 430.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.FasesProcesso, parProcesso, 430)

            ' Licitação Deserta and Licitação Frustrada both open frmDeserta; the only differences
            ' are the tag and the caption passed as "Me.Caption|...|", which is the whole
            ' parameter string here.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Licitação Deserta", enuFaseRoteiro.FaseExterna, _
                                     False, "frmDeserta", "mnuConvite_FE14", "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Licitação Frustrada", enuFaseRoteiro.FaseExterna, _
                                     False, "frmDeserta", "mnuConvite_FE15", "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Adjudicação and Homologação are passed with True and pass Nothing as parameter;
            ' their printing counterparts later add "UtilizaClasse|True|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Adjudicação", enuFaseRoteiro.FaseExterna, _
                                     True, "frmAdjudicacao", "mnuConvite_FE16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Homologação", enuFaseRoteiro.FaseExterna, _
                                     True, "frmHomologacao", "mnuConvite_FE17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Homologation publication entries come from the helper right after Homologação, again
            ' with the fixed FasesProcesso value and modality 430.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.FasesProcesso, parProcesso, 430)

            ' State-specific external entries are added by the helper under the tag
            ' "mnuConvite_FE18", so they close the external-phase group.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuConvite_FE18")

            '########## Menu Auxiliar ######################

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Header for the auxiliary-menu group. From here on entries pass
                ' enuFaseRoteiro.MenuAuxiliar and, in this block, always False as the flag.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Menu Auxiliar", "mnuConvite_MA", 2)
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, _
                                        False, "frmComposicaodoProcesso", "mnuConvite_MA01", _
                                        Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, _
                                     False, "frmHistoricoPregao", "mnuConvite_MA10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' This helper gets the bare prefix "mnuConvite" and True, not a full tag, and adds its
            ' state-specific auxiliary entries at this point.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuConvite", True)

            ' In the PermissoesMenu mode the process number and year are set to 0 and parProcesso
            ' is not read here. In any other mode both come from parProcesso, so there it has to
            ' be a process object.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                intDtAnoProcesso = 0
                lngNrProcesso = 0
            Else
                intDtAnoProcesso = parProcesso.DtAnoProcesso
                lngNrProcesso = parProcesso.NrProcesso
            End If

            ' With NrProcesso 15 and DtAnoProcesso 7 the parameter becomes
            ' "glbParametro|0|nrProcesso|15|dtAnoProcesso|7|". In the PermissoesMenu mode both
            ' values are 0.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Anexos", enuFaseRoteiro.MenuAuxiliar, _
                                     False, "frmAnexosLC", "mnuConvite_MA06", _
                                     "glbParametro|0|nrProcesso|" & lngNrProcesso & "|dtAnoProcesso|" & intDtAnoProcesso & "|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Evento is added only when EstadoPossuiEvento is true. Its parameter joins the
            ' numeric value of enuModuloEvento.Licitacao with four empty pipe-separated slots.
            If clsFasesProcessoService.EstadoPossuiEvento Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Evento", enuFaseRoteiro.MenuAuxiliar, _
                                         False, "frmEvento", "mnuConvite_MA15", "Modulo|" & enuModuloEvento.Licitacao & "||||", True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            ' Consulta Saldo de Despesa is added only when glbinIntegradoCP is nonzero; any
            ' nonzero value counts.
            If glbinIntegradoCP <> 0 Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, _
                                         False, "frmConsultaDotacao", "mnuConvite_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, _
                                     False, "frmCopiaProcesso", "mnuConvite_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, _
                                     False, "frmExclusaoFases", "mnuConvite_MA11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Added only when EstadoPossuiCancelamentoVencedorLicitacao is true, so MA12 is
            ' missing from the route otherwise.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, _
                                         False, "frmCancelamentoVencLicitacao", "mnuConvite_MA12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            ' Manutenção do Processo (MA14) exists only when glbUF.Value is "RS"; every other
            ' state skips it.
            If (glbUF.Value = "RS") Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, _
                                        False, "frmManutencaoProcesso", "mnuConvite_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                        enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            ' This auxiliary entry uses the tag prefix "mnuConvite_FA" rather than
            ' "mnuConvite_MA", and it reopens frmProcessoLicitatorio with "@Manute|" after the
            ' same "glbParametro|3|" used by the first internal entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Manutenção de Prazos", enuFaseRoteiro.MenuAuxiliar, _
                                     False, "frmProcessoLicitatorio", "mnuConvite_FA15", "glbParametro|3|@Manute|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' This check reads glbPrefeitura.UF against the enum value enuUF.SP, while the other
            ' state checks in this method compare glbUF with string literals.
            If glbPrefeitura.UF = enuUF.SP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, _
                                         False, "frmProcessoAudesp", "mnuConvite_MA16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            ' The maintenance helper gets a literal 2 in the position where other helpers get a
            ' kind of call, plus the process and modality 430.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, 2, parProcesso, 430)

            ' This is the only use of intModalidade and parLeiLicita, so the entry it adds for PR
            ' sees 430 and the federal law.
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, intModalidade, parLeiLicita)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                             "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, _
                             False, "frmLinhaTempo", "mnuConvite_MA17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                             enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Compares glbUF itself, not glbUF.Value, with "MG"; the TCE/MG maintenance entry
            ' (MA18) is added only on that match.
            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, _
                              False, "frmManutencaoProcessoTCEMG", "mnuConvite_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado, _
                              enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)
            End If

            ' The TCE responsible-person entry depends on EstadoPossuiResponsavelLicitacao, not on
            ' a direct state comparison, unlike the MG check just above.
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, _
                                         "frmResponsavelLicitacaoTCE", "mnuConvite_MA19", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, _
                                         3, Nothing, Nothing, vbNullString)
            End If

            ' Budget and extra-account entries come from the helper at the end of the auxiliary
            ' menu, with the same literal 2 and modality 430 as the maintenance helper.
            subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, 2, parProcesso, 430)

            '########## Menu Impressão ######################

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Header for the printing group. Every entry after it passes "Impressão" in the
                ' form position and a parameter that starts with "cls|Imprime_...|".
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuConvite_FD", 2)
            End If

            ' Each printing entry mirrors an earlier screen by adding "cls|Imprime_<name>|" in
            ' front of that screen's own parameters; here "glbParametro|3|" is the same as the
            ' first internal entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Edital", enuFaseRoteiro.Impressao, _
                                         False, "Impressão", "mnuConvite_FD01", "cls|Imprime_ProcessoLicitatorio|" & _
                                         "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, _
                                         enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Documentação Obrigatória", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD02", "cls|Imprime_DocumentosExigidos|" & _
                                     "glbParametro|43|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD03", "cls|Imprime_LaudoAnalise|" & _
                                     "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Aviso de Licitação and Edital de Convocação share the class Imprime_ImprimeDocumento
            ' and differ only in the glbParametro number, the same numbers their internal screens
            ' pass.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Aviso de Licitação", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD04", "cls|Imprime_ImprimeDocumento|" & _
                                     "glbParametro|443042|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Edital de Convocação", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD05", "cls|Imprime_ImprimeDocumento|" & _
                                     "glbParametro|543043|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Termo de Documentação", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD06", "cls|Imprime_RelJuntada|" & _
                                     "glbParametro|43|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' The caption embeds glbExercicio, so if it holds X the entry reads "Reserva de
            ' Recurso (X)". The caption changes with that global while the tag FD07 stays fixed.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Reserva de Recurso (" & glbExercicio & ")", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD07", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Dispensa de Reserva (" & glbExercicio & ")", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD08", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Recibo de Entrega is printed with the same "glbParametro|2|" as its screen, and this
            ' printing entry is added for every state, unlike the flag difference in the
            ' internal-phase entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Recibo de Entrega", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD09", "cls|Imprime_ReciboEntrega|" & _
                                     "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Lista de Presença", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD10", "cls|Imprime_ListaPresenca|" & _
                                      "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Ata printing passes "UtilizaClasse|True|" instead of a glbParametro pair;
            ' Adjudicação and Homologação use the same key.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Impressão de Ata", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD11", "cls|Imprime_ImprimeAta|" & _
                                     "UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Técnico", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD12", "cls|Imprime_ParecerTecnico|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Jurídico", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD13", "cls|Imprime_ParecerModalidade", _
                                     True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Anulação de Processo", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD14", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Revogação de Processo", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD15", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' Deserta and Frustrada share the class Imprime_Deserta, and the situation name
            ' travels as the glbParametro value instead of Me.Caption as on their screens.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Licitação Deserta", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD16", "cls|Imprime_Deserta|" & _
                                     "glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Licitação Frustrada", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD17", "cls|Imprime_Deserta|" & _
                                     "glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Adjudicação", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD18", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

            ' This is the last entry, FD19. Any entry placed after it would still run inside the
            ' Try, so a failure there would also end up in the Catch below.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Homologação", enuFaseRoteiro.Impressao, _
                                     False, "Impressão", "mnuConvite_FD19", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, vbNullString)

        Catch
            ' The Catch has no exception variable and passes Nothing to ExibeException, so the
            ' caught exception object is not handed on; the method then returns normally with
            ' whatever entries parRoteiro already received.
            ExibeException(Nothing)
        End Try

    End Sub

End Module

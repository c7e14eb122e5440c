' Fills parRoteiro with the menu and phase entries for the concession competition modality. The
' entries come in a fixed sequence: internal phase, external phase, auxiliary menu, then printing.
' Each block is preceded by a menu header that CriaDefinicaoFasesIncluiMenu adds only when
' parTipoChamada is PermissoesMenu. The phase entries themselves are added on every call. Some
' entries depend on global state (glbUF, glbPrefeitura.UF, glbinIntegradoCP) or on flags in
' clsFasesProcessoService. Shared helper subs add the suspension, publication, maintenance and
' budget entries, and one code value is passed to all of them.
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports SULibrary.modSULIB
Imports Torravo.LC.Globais


Partial Public Module modFasesProcesso


    ''' <summary>
    ''' Appends entries to parRoteiro in call order and returns nothing. This method reads
    ''' parProcesso's own properties only when parTipoChamada is not PermissoesMenu; it still passes
    ''' parProcesso through to the service and helper calls in every case.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Concorrencia_Concessao(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)
        ' Any exception stops the remaining additions. Entries already appended stay in
        ' parRoteiro, because nothing here removes them.
        Try
            ' Number and year are only filled in just before the Anexos entry. They exist solely
            ' to build that entry's parameter string.
            Dim nrProcesso As Integer
            Dim dtAnoProcesso As Short
            ' This single value is handed unchanged to the suspension, homologation publication,
            ' maintenance, PR maintenance and budget helpers. Changing it here changes what every
            ' one of those calls receives.
            Dim CodigoMenuSuspensao As Short
            Dim TipoLeiLicitacao As enuLeiLicitacao

            CodigoMenuSuspensao = 415
            ' TipoLeiLicitacao is read only by AdicionaFaseManutencaoProcessoPR near the end, so
            ' the service knows which modality it is extending.
            TipoLeiLicitacao = enuLeiLicitacao.Concorrencia_Concessao

            ' This is the level-1 header for the whole modality. Its caption is the literal text
            ' followed by the abbreviation that RetornarSiglaLeiLicitacao returns for
            ' Concorrencia_Concessao. "mnuConcorrencCo_" is the prefix shared by every menu key
            ' below.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, _
                                            enuTipoRoteiro.FaseProcesso, _
                                            "Concorrência Concessão" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Concorrencia_Concessao), _
                                            "mnuConcorrencCo_", _
                                             parNivel:=1)
            End If

            ' This is the level-2 header for the internal phase. The internal-phase entries that
            ' follow use keys built from "mnuConcorrencCo_FI" plus a two-digit suffix.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, _
                                             enuTipoRoteiro.FaseProcesso, _
                                             "Fase Interna", _
                                             "mnuConcorrencCo_FI", _
                                             parNivel:=2)
            End If

            ' Caption and menu key come from the repository's ConcorrenciaConcessaoLei8666 item
            ' rather than literals, so editing that item changes this entry. The fifth positional
            ' argument is True here. Other calls put ComissaoObrigatoria(...) or
            ' _defineFasePublicacaoObrigatoria() in that same slot, and calls that leave it empty
            ' take the parameter's default.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     clsMenuProcessoLicitatorioRepository.ConcorrenciaConcessaoLei8666.Caption, _
                                     enuFaseRoteiro.FaseInterna, _
                                     True, _
                                     "frmConcessao", _
                                     clsMenuProcessoLicitatorioRepository.ConcorrenciaConcessaoLei8666.Tag, _
                                     "glbParametro|1|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' Parameter strings are pipe-separated key/value text. The same glbParametro value 41
            ' appears on the Termo de Documentação and Publicação entries and on the matching
            ' print entries, so these screens receive identical input.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Documentação Obrigatória", _
                                     enuFaseRoteiro.FaseInterna, _
                                     True, _
                                     "frmDocumentosExigidos", _
                                     "mnuConcorrencCo_FI02", _
                                     "glbParametro|41|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' Leaving the fifth slot empty takes the default, unlike the two entries above, which
            ' pass True.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Laudo de Análise Jurídica", _
                                     enuFaseRoteiro.FaseInterna, _
                                     , _
                                     "frmLaudoAnalise", _
                                     "mnuConcorrencCo_FI03", _
                                     "glbParametro|1|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' frmImprimeDocumento is a generic form. Besides glbParametro, this entry passes a
            ' "Me.Caption" pair carrying "Aviso de Licitação". The print entry FD04 passes the
            ' same glbParametro value without a caption pair.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Aviso de Licitação", _
                                     enuFaseRoteiro.FaseInterna, _
                                     , _
                                     "frmImprimeDocumento", _
                                     "mnuConcorrencCo_FI04", _
                                     "glbParametro|441030|Me.Caption|Aviso de Licitação|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' This entry uses the same glbParametro value as Documentação Obrigatória but opens
            ' the frmRelJuntada form.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Termo de Documentação", _
                                     enuFaseRoteiro.FaseInterna, _
                                     , _
                                     "frmRelJuntada", _
                                     "mnuConcorrencCo_FI05", _
                                     "glbParametro|41|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' frmSolicitacaoDispensaReserva serves both this entry and Dispensa de Reserva below.
            ' Only the glbParametro text ("Solicitacao" versus "Dispensa - Processo") tells them
            ' apart, so changing either text changes which mode the form gets.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Reserva de Recurso", _
                                     enuFaseRoteiro.FaseInterna, _
                                     True, _
                                     "frmSolicitacaoDispensaReserva", _
                                     "mnuConcorrencCo_FI06", _
                                     "glbParametro|Solicitacao", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' This is the dispensation side of the shared form. Its glbParametro text is the same
            ' one the print entry FD07 sends to Imprime_SolicitacaoDispensaReserva.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Dispensa de Reserva", _
                                     enuFaseRoteiro.FaseInterna, _
                                     , _
                                     "frmSolicitacaoDispensaReserva", _
                                     "mnuConcorrencCo_FI07", _
                                     "glbParametro|Dispensa - Processo|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' The fifth argument is whatever _defineFasePublicacaoObrigatoria() returns at the
            ' moment of the call. Concatenating enuTipoTelaPublicacao.ModalidadeLicitacao with &
            ' writes the enum's numeric value into the string, not its name.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Publicação", _
                                     enuFaseRoteiro.FaseInterna, _
                                     _defineFasePublicacaoObrigatoria(), _
                                     "frmPublicacao", _
                                     "mnuConcorrencCo_FI08", _
                                     "glbParametro|41|TipoTelaPublicacao|" & enuTipoTelaPublicacao.ModalidadeLicitacao & "|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' This entry uses the same glbParametro value of 1 as the first and Laudo entries. The
            ' print entry FD08 mirrors it.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Recibo de Entrega", _
                                     enuFaseRoteiro.FaseInterna, _
                                     , _
                                     "frmReciboEntrega", _
                                     "mnuConcorrencCo_FI09", _
                                     "glbParametro|1|", _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' This is the level-2 header for the external phase. External entries use keys built
            ' from "mnuConcorrencCo_FE" plus a suffix.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, _
                                             enuTipoRoteiro.FaseProcesso, _
                                            "Fase Externa", _
                                            "mnuConcorrencCo_FE", _
                                            parNivel:=2)
            End If

            ' The fifth argument is computed per call from parTipoChamada and parProcesso by
            ' ComissaoObrigatoria. No parameter string is passed, so the slot takes its default.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Comissão de Licitação", _
                                     enuFaseRoteiro.FaseExterna, _
                                     clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), _
                                     "frmComissaoJulgadora", _
                                     "mnuConcorrencCo_FE01", , True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' The fifth argument is an Integer, not a Boolean. It is 1 when glbUF.Value is "PR"
            ' and 0 otherwise; for example, a UF of "SP" gives 0. VB converts the value to the
            ' parameter's type.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Lista de Presença", _
                                     enuFaseRoteiro.FaseExterna, _
                                     If(glbUF.Value = "PR", 1, 0), _
                                     "frmListaPresenca", _
                                     "mnuConcorrencCo_FE02", _
                                     "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)


            ' This entry has True in the fifth slot. It shares the "NORMAL" glbParametro value
            ' with Lista de Presença, Desclassificação and Mapa.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Habilitação de Fornecedor", _
                                     enuFaseRoteiro.FaseExterna, _
                                     True, _
                                     "frmExtratoHabilitacao", _
                                     "mnuConcorrencCo_FE03", _
                                     "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' The supplier qualification entries come from a helper that receives the caller's
            ' parTipoChamada. They land between Habilitação and Proposta Comercial because of
            ' where this call sits. The key suffix passed is 30.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuConcorrencCo_FE30")


            ' This is the only external entry whose glbParametro value is "PROPOSTA".
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Proposta Comercial", _
                                     enuFaseRoteiro.FaseExterna, _
                                     True, _
                                     "frmPropostaComercial", _
                                     "mnuConcorrencCo_FE04", _
                                     "glbParametro|PROPOSTA|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' From here on most external entries leave the fifth slot empty and so take its
            ' default.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Desclassificação de Fornecedor", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmDesclassificacaoFornecedor", _
                                     "mnuConcorrencCo_FE05", _
                                     "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' This entry uses the frmMapa form with the "NORMAL" parameter and the default fifth
            ' argument.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Mapa Comparativo de Preços", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmMapa", _
                                     "mnuConcorrencCo_FE06", _
                                     "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)


            ' No parameter string is passed here. The print counterpart FD10 instead sends
            ' "UtilizaClasse" to Imprime_ImprimeAta.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                 enuTipoRoteiro.FaseProcesso, _
                                 "Impressão de Ata", _
                                 enuFaseRoteiro.FaseExterna, , _
                                 "frmImprimeAta", _
                                 "mnuConcorrencCo_FE08", , True, _
                                 enuTipoExecucao.AmbienteIntegrado, _
                                 enuImagensFiltro.OpcionalDesmarcado)

            ' This entry has no parameter string, and neither does its print counterpart FD11.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Técnico", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmParecerTecnico", _
                                     "mnuConcorrencCo_FE09", , True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' The form is frmParecerModalidade. The print entry FD12 calls the matching
            ' Imprime_ParecerModalidade routine.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Jurídico", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmParecerModalidade", _
                                     "mnuConcorrencCo_FE10", , True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' Recurso Administrativo has no print entry in this method.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Recurso Administrativo", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmExtratoRecurso", _
                                     "mnuConcorrencCo_FE11", , True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' Anulação and Revogação below follow the same pattern: a dedicated form here and a
            ' dedicated Imprime_ routine in the print block.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Anulação de Processo", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmAnulacao", _
                                     "mnuConcorrencCo_FE12", , True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Revogação de Processo", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmRevogacao", _
                                     "mnuConcorrencCo_FE13", , True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' The helper receives the constant DefinicaoFase, not parTipoChamada, so what it adds
            ' does not vary with the caller's call type. Its position places the suspension
            ' entries between Revogação and Licitação Deserta.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, _
                                                enuTipoChamadaRoteiro.DefinicaoFase, _
                                                parProcesso, _
                                                CodigoMenuSuspensao)

            ' Deserta and Frustrada share frmDeserta and differ only in the Me.Caption text. The
            ' print entries FD16 and FD17 pass that same text as glbParametro to Imprime_Deserta.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                    enuTipoRoteiro.FaseProcesso, _
                                    "Licitação Deserta", _
                                    enuFaseRoteiro.FaseExterna, , _
                                    "frmDeserta", _
                                    "mnuConcorrencCo_FE14", _
                                    "Me.Caption|Licitação Deserta|", True, _
                                    enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)

            ' This is the second use of frmDeserta. Its caption text is the only thing separating
            ' it from the entry above.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Licitação Frustrada", _
                                     enuFaseRoteiro.FaseExterna, , _
                                     "frmDeserta", _
                                     "mnuConcorrencCo_FE15", _
                                     "Me.Caption|Licitação Frustrada|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado)


            ' Adjudicação and Homologação both pass True in the fifth slot, unlike the Deserta,
            ' Frustrada, Anulação and Revogação entries.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     "Adjudicação", _
                                     enuFaseRoteiro.FaseExterna, _
                                     True, _
                            "frmAdjudicacao", _
                            "mnuConcorrencCo_FE16", , True, _
                            enuTipoExecucao.AmbienteIntegrado, _
                            enuImagensFiltro.OpcionalDesmarcado)

            ' The parameter slot is explicitly left empty here before the visibility argument.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                    enuTipoRoteiro.FaseProcesso, _
                                    "Homologação", _
                                    enuFaseRoteiro.FaseExterna, _
                                    True, _
                                   "frmHomologacao", _
                                   "mnuConcorrencCo_FE17", _
                                   , _
                                   True, _
                                    enuTipoExecucao.AmbienteIntegrado, _
                                   enuImagensFiltro.OpcionalDesmarcado)


            ' Like the suspension helper, this one gets the fixed DefinicaoFase call type and the
            ' shared CodigoMenuSuspensao value. It therefore adds entries right after Homologação.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, _
                                                      enuTipoChamadaRoteiro.DefinicaoFase, _
                                                      parProcesso, _
                                                      CodigoMenuSuspensao)

            ' UF-dependent external entries are appended last in the external block. The helper
            ' receives the caller's parTipoChamada and the key suffix 18.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuConcorrencCo_FE18")

            ' This is the level-2 header for the auxiliary menu. Its entries use keys built from
            ' "mnuConcorrencCo_MA" plus a suffix.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, _
                                             enuTipoRoteiro.FaseProcesso, _
                                            "Menu Auxiliar", "mnuConcorrencCo_MA", _
                                            parNivel:=2)
            End If

            ' After the empty fifth slot and the key, the remaining arguments are named, so their
            ' order no longer depends on position.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Composição do Processo",
                                     enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmComposicaodoProcesso",
                                     "mnuConcorrencCo_MA01", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' This entry reuses the frmHistoricoPregao form for the history entry.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Histórico da Licitação",
                                      enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmHistoricoPregao",
                                     "mnuConcorrencCo_MA10", ,
                                      True,
                                      enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado)


            ' This helper gets the bare prefix "mnuConcorrencCo" rather than a full key, plus
            ' True. Its entries are placed between Histórico and Anexos.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuConcorrencCo", True)

            ' For menu permissions there is no concrete process, so both values are 0. The Anexos
            ' parameter then reads "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|".
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                dtAnoProcesso = 0
                nrProcesso = 0
            Else
                ' Outside the permissions case these properties are read directly. A parProcesso
                ' of Nothing would raise here, and the Catch block below would handle it.
                dtAnoProcesso = parProcesso.DtAnoProcesso
                nrProcesso = parProcesso.NrProcesso
            End If

            ' Number and year are concatenated into the pipe string, so each call produces a
            ' process-specific parameter text.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Anexos",
                                      enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmAnexosLC",
                                     "mnuConcorrencCo_MA06",
                                     "glbParametro|0|nrProcesso|" & nrProcesso & "|dtAnoProcesso|" & dtAnoProcesso & "|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' The Evento entry exists only when EstadoPossuiEvento is set, and its parameter
            ' carries the module value from enuModuloEvento.Licitacao.
            If clsFasesProcessoService.EstadoPossuiEvento Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                        enuTipoRoteiro.FaseProcesso,
                                        "Evento",
                                        enuFaseRoteiro.MenuAuxiliar, ,
                                       "frmEvento",
                                        "mnuConcorrencCo_MA15",
                                        "Modulo|" & enuModuloEvento.Licitacao & "||||",
                                        parVisivel:=True,
                                        parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If
            ' The dotation balance query is added only when glbinIntegradoCP is nonzero.
            If glbinIntegradoCP <> 0 Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                        enuTipoRoteiro.FaseProcesso,
                                        "Consulta Saldo de Despesa",
                                        enuFaseRoteiro.MenuAuxiliar, ,
                                        "frmConsultaDotacao",
                                        "mnuConcorrencCo_MA07", ,
                                        parVisivel:=True,
                                        parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If
            ' Cópia de Processo and Exclusão de fases below are added on every call, with no state
            ' check.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Cópia de Processo",
                                     enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmCopiaProcesso",
                                     "mnuConcorrencCo_MA09", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            CriaDefinicaoFasesInclui(parRoteiro,
                                    enuTipoRoteiro.FaseProcesso,
                                    "Exclusão de fases",
                                    enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmExclusaoFases",
                                    "mnuConcorrencCo_MA16", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' Whether this entry exists depends entirely on the service flag
            ' EstadoPossuiCancelamentoVencedorLicitacao.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                          enuTipoRoteiro.FaseProcesso,
                                          "Cancelamento do Vencedor da Licitação",
                                          enuFaseRoteiro.MenuAuxiliar, ,
                                          "frmCancelamentoVencLicitacao",
                                          "mnuConcorrencCo_MA11", ,
                                          parVisivel:=True,
                                          parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If
            ' This entry is added only when glbUF.Value is exactly "RS"; the comparison is a plain
            ' string equality.
            If glbUF.Value = "RS" Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Manutenção do Processo",
                                      enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmManutencaoProcesso",
                                     "mnuConcorrencCo_MA14", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If
            ' This check reads glbPrefeitura.UF against the enuUF enum. That is a different global
            ' from the glbUF checks around it.
            If glbPrefeitura.UF = enuUF.SP Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Manutenção Audesp",
                                      enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmProcessoAudesp",
                                     "mnuConcorrencCo_MA15", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If
            ' This is another fixed-DefinicaoFase helper that receives the shared
            ' CodigoMenuSuspensao value.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro,
                                                  enuTipoChamadaRoteiro.DefinicaoFase,
                                                  parProcesso,
                                                                        CodigoMenuSuspensao)

            ' The service adds its PR maintenance phase, and receives both the shared code and the
            ' modality so it can build the right entry.
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, CodigoMenuSuspensao, TipoLeiLicitacao)

            ' Linha do Tempo is added unconditionally, after all the maintenance-related entries.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Linha do Tempo",
                                     enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmLinhaTempo",
                                     "mnuConcorrencCo_MA17", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' Only installations whose glbUF compares equal to "MG" get the TCE/MG maintenance
            ' entry.
            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Manutenção do Processo - TCE/MG",
                                     enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmManutencaoProcessoTCEMG",
                                     "mnuConcorrencCo_MA18", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If

            ' Although the caption names TCE/MG, inclusion depends on the service flag
            ' EstadoPossuiResponsavelLicitacao, not on glbUF.
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Responsáveis por Licitação - TCE/MG",
                                      enuFaseRoteiro.MenuAuxiliar, ,
                                     "frmResponsavelLicitacaoTCE",
                                     "mnuConcorrencCo_MA19", ,
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)
            End If

            ' The budget and extra-account entries close the auxiliary block, again with the fixed
            ' call type and the shared code value.
            subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, _
                                                enuTipoChamadaRoteiro.DefinicaoFase, _
                                                parProcesso, _
                                                CodigoMenuSuspensao)

            ' This is the level-2 header for printing. Print entries use keys built from
            ' "mnuConcorrencCo_FD" plus a suffix.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro,
                                             enuTipoRoteiro.FaseProcesso,
                                             "Impressão",
                                             "mnuConcorrencCo_FD",
                                             parNivel:=2)
            End If

            ' Every print entry passes "Impressão" as the form and a parameter string that starts
            ' with "cls|Imprime_...|", which names the print routine. Edital, using
            ' Imprime_Concessao, has no matching phase entry above.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Edital",
                                     enuFaseRoteiro.Impressao, ,
                                     parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD01",
                                     parParametros:="cls|Imprime_Concessao|glbParametro|1|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' This entry mirrors the Documentação Obrigatória phase entry, using the same
            ' glbParametro value 41.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Documentação Obrigatória",
                                     enuFaseRoteiro.Impressao, ,
                                     "Impressão",
                                     "mnuConcorrencCo_FD02",
                                     "cls|Imprime_DocumentosExigidos|glbParametro|41|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' The Laudo print entry keeps glbParametro 1, matching its phase entry.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Laudo de Análise Jurídica",
                                     enuFaseRoteiro.Impressao, ,
                                     parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD03",
                                     parParametros:="cls|Imprime_LaudoAnalise|glbParametro|1|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' This entry sends the same glbParametro value as the Aviso phase entry but omits the
            ' Me.Caption pair.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Aviso de Licitação",
                                     enuFaseRoteiro.Impressao, ,
                                     "Impressão",
                                     "mnuConcorrencCo_FD04",
                                    "cls|Imprime_ImprimeDocumento|glbParametro|441030|",
                                    parVisivel:=True,
                                    parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' The Termo de Documentação print entry reuses value 41, like FD02.
            CriaDefinicaoFasesInclui(parRoteiro,
                                    enuTipoRoteiro.FaseProcesso,
                                    "Termo de Documentação",
                                    enuFaseRoteiro.Impressao, ,
                                    parFormulario:="Impressão",
                                    parMenu:="mnuConcorrencCo_FD05",
                                    parParametros:="cls|Imprime_RelJuntada|glbParametro|41|",
                                    parVisivel:=True,
                                    parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' The caption includes glbExercicio in parentheses, so the displayed text follows the
            ' current exercise value at the time the entry is built.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Reserva de Recurso (" & glbExercicio & ")",
                                     enuFaseRoteiro.Impressao, , parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD06",
                                                parParametros:="cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)


            ' This entry uses the same routine as FD06, with the "Dispensa - Processo" text
            ' selecting the dispensation output.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Dispensa de Reserva (" & glbExercicio & ")",
                                     enuFaseRoteiro.Impressao, , parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD07",
                                                parParametros:="cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' This entry mirrors Recibo de Entrega's phase parameter of 1.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                      "Recibo de Entrega",
                                      enuFaseRoteiro.Impressao, ,
                                      parFormulario:="Impressão",
                                      parMenu:="mnuConcorrencCo_FD08",
                                      parParametros:="cls|Imprime_ReciboEntrega|glbParametro|1|",
                                      parVisivel:=True,
                                      parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' This entry mirrors the Lista de Presença phase entry's "NORMAL" parameter.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Lista de Presença",
                                     enuFaseRoteiro.Impressao, ,
                                     parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD09",
                                     parParametros:="cls|Imprime_ListaPresenca|glbParametro|NORMAL|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)


            ' Concatenating the Boolean True produces the text "True", so the string becomes
            ' "cls|Imprime_ImprimeAta|UtilizaClasse|True|".
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Impressão de Ata",
                                     enuFaseRoteiro.Impressao, ,
                                     parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD10",
                                     parParametros:="cls|Imprime_ImprimeAta|UtilizaClasse|" & True & "|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' The routine is named with no further key/value pairs after it.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                      "Parecer Técnico",
                                      enuFaseRoteiro.Impressao, ,
                                      parFormulario:="Impressão",
                                      parMenu:="mnuConcorrencCo_FD11",
                                      parParametros:="cls|Imprime_ParecerTecnico|",
                                      parVisivel:=True,
                                      parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                      parIcone:=enuImagensFiltro.OpcionalDesmarcado)


            ' This is the only print string here without a trailing pipe after the routine name.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Parecer Jurídico",
                                     enuFaseRoteiro.Impressao, ,
                                     parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD12",
                                     parParametros:="cls|Imprime_ParecerModalidade",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' Anulação and Revogação pass only their routine names, with no glbParametro.
            CriaDefinicaoFasesInclui(parRoteiro,
                                    enuTipoRoteiro.FaseProcesso,
                                    "Anulação de Processo",
                                    enuFaseRoteiro.Impressao, ,
                                    parFormulario:="Impressão",
                                    parMenu:="mnuConcorrencCo_FD14",
                                    parParametros:="cls|Imprime_Anulacao|",
                                    parVisivel:=True,
                                    parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            CriaDefinicaoFasesInclui(parRoteiro,
                                   enuTipoRoteiro.FaseProcesso,
                                   "Revogação de Processo",
                                   enuFaseRoteiro.Impressao, ,
                                   parFormulario:="Impressão",
                                   parMenu:="mnuConcorrencCo_FD15",
                                   parParametros:="cls|Imprime_Revogacao|",
                                   parVisivel:=True,
                                   parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' The caption text travels as glbParametro, so Imprime_Deserta can tell Deserta from
            ' Frustrada.
            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Licitação Deserta",
                                    enuFaseRoteiro.Impressao, ,
                                    parFormulario:="Impressão",
                                    parMenu:="mnuConcorrencCo_FD16",
                                    parParametros:="cls|Imprime_Deserta|glbParametro|Licitação Deserta|",
                                    parVisivel:=True,
                                    parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            CriaDefinicaoFasesInclui(parRoteiro,
                                     enuTipoRoteiro.FaseProcesso,
                                     "Licitação Frustrada",
                                     enuFaseRoteiro.Impressao, ,
                                     parFormulario:="Impressão",
                                     parMenu:="mnuConcorrencCo_FD17",
                                     parParametros:="cls|Imprime_Deserta|glbParametro|Licitação Frustrada|",
                                     parVisivel:=True,
                                     parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)


            ' Adjudicação and Homologação print entries use the same "UtilizaClasse|True" suffix
            ' as the minutes print entry.
            CriaDefinicaoFasesInclui(parRoteiro,
                                    enuTipoRoteiro.FaseProcesso,
                                    "Adjudicação",
                                    enuFaseRoteiro.Impressao, ,
                                    parFormulario:="Impressão",
                                    parMenu:="mnuConcorrencCo_FD18",
                                   parParametros:="cls|Imprime_Adjudicacao|UtilizaClasse|" & True & "|",
                                    parVisivel:=True,
                                    parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

            ' Homologação is the last entry appended, so it is always the final item this method
            ' adds to parRoteiro.
            CriaDefinicaoFasesInclui(parRoteiro,
                                      enuTipoRoteiro.FaseProcesso,
                                      "Homologação",
                                      enuFaseRoteiro.Impressao, ,
                                      parFormulario:="Impressão",
                                      parMenu:="mnuConcorrencCo_FD19",
                                       parParametros:="cls|Imprime_Homologacao|UtilizaClasse|" & True & "|",
                                      parVisivel:=True,
                                      parTipoExecucao:=enuTipoExecucao.AmbienteIntegrado,
                                     parIcone:=enuImagensFiltro.OpcionalDesmarcado)

        Catch ex As Exception
            ' The message is built from the VB Err object, not from ex, and shown as a critical
            ' box. The exception is not rethrown, so the caller continues with whatever partial
            ' list was built.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module

' Builds the list of phases and menu entries for a "Concurso" licitation process by appending
' entries to parRoteiro in a fixed order: internal phase, external phase, auxiliary menu, then
' printing. When parTipoChamada is PermissoesMenu, group headers are also added before each group,
' so one routine feeds both the permission menu tree and the phase list of a single process. Some
' entries depend on globals (glbUF, glbPrefeitura.UF, glbinIntegradoCP, glbExercicio) or on
' predicates of clsFasesProcessoService. The Imports of that class lets its shared members, such
' as EstadoPossuiResponsavelLicitacao, be called without qualification. Any exception is shown to
' the user and swallowed, and entries already appended are not removed here.
Imports Torravo.LC.clsFasesProcessoService

Partial Public Module modFasesProcesso

   '---------------------------------------------------------------------------------------
   ' Procedure : CriaDefinicaoFases_Concurso
   ' Date      : 13/04/2012
   '---------------------------------------------------------------------------------------
   Sub CriaDefinicaoFases_Concurso(ByVal parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
      ' Every entry is appended by its own call, so an exception in any of them stops the build
      ' midway and jumps to the Catch, leaving the entries added so far in parRoteiro.
      Try
         ' Only AdicionaFaseManutencaoProcessoPR reads this variable. The other helpers below that
         ' take a permission level receive the literal 440 directly, so changing this value does
         ' not change them.
         Dim miMenuNivelPermissao As Short = 440
         ' Fixed to Lei8666 for the whole routine and passed only to
         ' AdicionaFaseManutencaoProcessoPR, which matches the Lei8666 sigla used in the top
         ' header caption.
         Dim menLeiFase As Global.[AS].Comum.enuLeiLicitacao = enuLeiLicitacao.Lei8666
         ' AnoProcesso and NrProcesso are filled just before the "Anexos" entry. They are kept at
         ' zero when building permissions, because no real process is read in that mode.
         Dim AnoProcesso As Short
         Dim NrProcesso As Integer

         ' Level-1 header, added only in PermissoesMenu mode. Its caption is "Concurso" followed
         ' by the law sigla returned by RetornarSiglaLeiLicitacao, so the visible text depends on
         ' that service.
         If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                           "Concurso" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Lei8666), "mnuConcurso_", 1)
         End If

         ' Level-2 group header for the internal phase. The entries that follow carry level 3 and
         ' keys with the "mnuConcurso_FI" prefix.
         If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                           "Fase Interna", "mnuConcurso_FI", 2)
         End If

           ' First internal entry. Caption and menu key come from the shared ConcursoLei8666 menu
           ' definition instead of literals, so renaming that definition renames this phase too.
           ' It is flagged mandatory (True) and passes no parameter string.
           CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                           clsMenuProcessoLicitatorioRepository.ConcursoLei8666.Caption, _
                                           enuFaseRoteiro.FaseInterna, True, _
                                           "frmConcurso", clsMenuProcessoLicitatorioRepository.ConcursoLei8666.Tag, Nothing, True, _
                                           enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


         ' Parameter strings are pipe-delimited key|value pairs handed to the target form. Here
         ' the single pair sets glbParametro to 44. The boolean after the phase group is the
         ' mandatory flag, and it is True for this entry.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, _
                                        "frmDocumentosExigidos", "mnuConcurso_FI02", "glbParametro|44|", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional entry. The form frmLaudoAnalise receives glbParametro 4 through the same
         ' pipe-delimited convention.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                 "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, _
                                 "frmLaudoAnalise", "mnuConcurso_FI03", "glbParametro|4|", True, _
                                 enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' One parameter string carries two pairs: glbParametro=444049 and Me.Caption="Edital
         ' (Aviso)". This lets the generic frmImprimeDocumento form show a caption specific to
         ' this phase.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                   "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, _
                                   "frmImprimeDocumento", "mnuConcurso_FI04", "glbParametro|444049|Me.Caption|Edital (Aviso)|", True, _
                                   enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional entry that opens frmRelJuntada with the same glbParametro value used by
         ' "Documentação Obrigatória".
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                   "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, _
                                   "frmRelJuntada", "mnuConcurso_FI05", "glbParametro|44|", True, _
                                   enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' frmSolicitacaoDispensaReserva serves both this entry and "Dispensa de Reserva". The
         ' glbParametro value ("Solicitacao" here) is what tells the form which mode to open in.
         ' This one is mandatory, the dispensa one is not.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, _
                                        "frmSolicitacaoDispensaReserva", "mnuConcurso_FI06", "glbParametro|Solicitacao", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Same form as the reserva entry above, opened in "Dispensa - Processo" mode. The mode
         ' text must match what the form expects, because it is passed verbatim.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, _
                                         "frmSolicitacaoDispensaReserva", "mnuConcurso_FI07", "glbParametro|Dispensa - Processo|", True, _
                                         enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' The mandatory flag is computed by _defineFasePublicacaoObrigatoria when the list is
         ' built, not fixed. Concatenating the enum with & writes its numeric value, so the
         ' parameter becomes "glbParametro|44|TipoTelaPublicacao|<numeric value of Processo>|".
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                 "Publicação", enuFaseRoteiro.FaseInterna, _defineFasePublicacaoObrigatoria(), _
                                 "frmPublicacao", "mnuConcurso_FI08", "glbParametro|44|" & _
                                                                      "TipoTelaPublicacao|" & enuTipoTelaPublicacao.Processo & _
                                                                      "|", True, _
                                 enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional entry for frmReciboEntrega with glbParametro 1. The printing group repeats the
         ' same value in its "Recibo de Entrega" entry.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, _
                                        "frmReciboEntrega", "mnuConcurso_FI09", "glbParametro|1|", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Level-2 header for the external phase, added only when building permissions. The
         ' entries below use keys with the "mnuConcurso_FE" prefix.
         If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                           "Fase Externa", "mnuConcurso_FE", 2)
         End If

         ' Fase Externa
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), _
                                        "frmComissaoJulgadora", "mnuConcurso_FE01", Nothing, True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


         ' Attendance list is mandatory only when glbUF.Value is exactly "PR". For any other
         ' state, including a different letter case, it stays optional.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, glbUF.Value = "PR", _
             "frmListaPresenca", "mnuConcurso_FE02", "glbParametro|NORMAL|", True, _
              enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


         ' Supplier qualification is always mandatory here and opens frmExtratoHabilitacao in
         ' NORMAL mode.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, _
                                     "frmExtratoHabilitacao", "mnuConcurso_FE03", "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Supplier-qualification entries are added by a helper at this point in the call
         ' sequence, between Habilitação and Proposta, under key "mnuConcurso_FE30". The helper
         ' receives the actual parTipoChamada and parProcesso, so what it adds can differ between
         ' permission builds and process builds.
         subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuConcurso_FE30")


         ' Commercial proposal is mandatory. Its form receives "PROPOSTA" as glbParametro instead
         ' of the NORMAL mode used by the neighbouring entries.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, _
                                     "frmPropostaComercial", "mnuConcurso_FE04", "glbParametro|PROPOSTA|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional entry in NORMAL mode for disqualifying suppliers after proposals.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, _
                                     "frmDesclassificacaoFornecedor", "mnuConcurso_FE05", "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional price comparison map, NORMAL mode.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, _
                                     "frmMapa", "mnuConcurso_FE06", "glbParametro|NORMAL|", True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


         ' Optional minutes entry with no parameter string (Nothing).
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                    "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, _
                                    "frmImprimeAta", "mnuConcurso_FE08", Nothing, True, _
                                    enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional entry with no parameters.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, _
                                     "frmParecerTecnico", "mnuConcurso_FE09", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' The "Parecer Jurídico" caption opens frmParecerModalidade, so the caption and the form
         ' name differ.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, _
                                     "frmParecerModalidade", "mnuConcurso_FE10", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional entry for administrative appeals.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, _
                                     "frmExtratoRecurso", "mnuConcurso_FE11", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional annulment entry. The printing group has a matching entry, Imprime_Anulacao.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, _
                                     "frmAnulacao", "mnuConcurso_FE12", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Optional revocation entry. The printing group has a matching entry, Imprime_Revogacao.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, _
                                     "frmRevogacao", "mnuConcurso_FE13", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Suspension entries come from a helper that always receives RoteiroFase and level 440,
         ' whatever parTipoChamada is. In PermissoesMenu mode it is still called as a phase build.
         subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.RoteiroFase, parProcesso, 440)

         ' frmDeserta serves both this entry and "Licitação Frustrada". The Me.Caption pair in the
         ' parameter string is the only difference between them.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                    "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, _
                                    "frmDeserta", "mnuConcurso_FE14", "Me.Caption|Licitação Deserta|", True, _
                                    enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Same form as "Licitação Deserta"; only the caption passed through the parameter string
         ' changes.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                    "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, _
                                    "frmDeserta", "mnuConcurso_FE15", "Me.Caption|Licitação Frustrada|", True, _
                                    enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Award is mandatory, with no parameters.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Adjudicação", enuFaseRoteiro.FaseExterna, True, _
                                     "frmAdjudicacao", "mnuConcurso_FE16", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Ratification is mandatory. The helper called next adds its publication entries right
         ' after it.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Homologação", enuFaseRoteiro.FaseExterna, True, _
                                     "frmHomologacao", "mnuConcurso_FE17", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


         ' Helper for publication of ratification. Like the suspension helper, it is always called
         ' with RoteiroFase and 440.
         subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.RoteiroFase, parProcesso, 440)

         ' Appends state-specific external-phase entries using the key "mnuConcurso_FE18". Unlike
         ' the fixed helpers above, it receives the real parTipoChamada.
         CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuConcurso_FE18")

         'menu auxiliar
         If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            ' Level-2 header for the auxiliary menu, added only when building permissions.
            CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuConcurso_MA", 2)
         End If

         ' Optional "Composição do Processo" entry in the auxiliary menu.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, _
                                "frmComposicaodoProcesso", "mnuConcurso_MA01", Nothing, True, _
                                enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Appends state-specific auxiliary entries. It receives only the "mnuConcurso" prefix,
         ' not a full key, together with the flag False.
         CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuConcurso", False)

         ' In PermissoesMenu mode parProcesso is not read here, so a permissions build does not
         ' need a loaded process for this step. In any other mode parProcesso must be non-Nothing,
         ' or the property access throws and the Catch ends the build.
         If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            AnoProcesso = 0
            NrProcesso = 0
         Else
            AnoProcesso = parProcesso.DtAnoProcesso
            NrProcesso = parProcesso.NrProcesso
         End If

         ' The process identity is embedded in the parameter string. For a process numbered 15
         ' this gives "glbParametro|0|nrProcesso|15|dtAnoProcesso|<year>|". In permissions mode it
         ' gives "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|".
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                  "Anexos", enuFaseRoteiro.MenuAuxiliar, False, _
                                  "frmAnexosLC", "mnuConcurso_MA06", "glbParametro|0|" & _
                                                                     "nrProcesso|" & NrProcesso & "|" & _
                                                                     "dtAnoProcesso|" & AnoProcesso & "|", True, _
                                 enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


         ' Event entry, added only when the state setting enables events. The Modulo pair writes
         ' the numeric value of enuModuloEvento.Licitacao, followed by empty trailing fields.
         If clsFasesProcessoService.EstadoPossuiEvento Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, _
                                                                             "frmEvento", "mnuConcurso_MA15", "Modulo|" & enuModuloEvento.Licitacao & "||||", True, _
                                                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)
         End If
         ' Budget balance lookup, added only when glbinIntegradoCP is nonzero. Any nonzero value
         ' counts as integrated.
         If glbinIntegradoCP <> 0 Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                     "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, _
                                     "frmConsultaDotacao", "mnuConcurso_MA07", Nothing, True, _
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)
         End If

         ' Cancellation of the winning bidder, added only when the service reports the state
         ' supports it.
         If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso,
                                     "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False,
                                     "frmCancelamentoVencLicitacao", "mnuConcurso_MA09", Nothing, True,
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)
         End If


         ' "Manutenção do Processo" is added only when glbUF.Value is exactly "RS".
         If glbUF.Value = "RS" Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso,
                                     "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False,
                                     "frmManutencaoProcesso", "mnuConcurso_MA14", Nothing, True,
                                     enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         End If

         ' Audesp maintenance is chosen by the prefeitura's UF enum (SP), not by the glbUF string
         ' used in the other state checks.
         If glbPrefeitura.UF = Global.[AS].Comum.enuUF.SP Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso,
            "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False,
            "frmProcessoAudesp", "mnuConcurso_MA15", Nothing, True,
            enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)
         End If


         ' Maintenance entries for other states come from a helper that is also always called with
         ' RoteiroFase and level 440.
         subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.RoteiroFase, parProcesso, 440)

         ' Only call that uses the local permission level and law variables declared at the top.
         ' The 440 and Lei8666 values reach it through them.
         AdicionaFaseManutencaoProcessoPR(parRoteiro, miMenuNivelPermissao, menLeiFase)

         ' Timeline entry, added unconditionally for every state and call type.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso,
                        "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False,
                        "frmLinhaTempo", "mnuConcurso_MA16", Nothing, True,
                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' TCE/MG process maintenance is added only when glbUF equals "MG".
         If glbUF = "MG" Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso,
                                  "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False,
                                  "frmManutencaoProcessoTCEMG", "mnuConcurso_MA17", Nothing, True,
                                  enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)
         End If

         ' Unqualified call, resolved through the Imports of clsFasesProcessoService. It decides
         ' whether the responsible-persons entry appears.
         If EstadoPossuiResponsavelLicitacao() Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso,
                                    "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False,
                                    "frmResponsavelLicitacaoTCE", "mnuConcurso_MA18", Nothing, True,
                                    enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)
         End If
         ' Budget-allocation helper, again always called with RoteiroFase and 440. It is the last
         ' auxiliary-menu addition.
         subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.RoteiroFase, parProcesso, 440)


         ' Level-2 header for the printing group, added only in PermissoesMenu mode. The entries
         ' below use keys with the "mnuConcurso_FD" prefix.
         If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuConcurso_FD", 2)
         End If

         ' Printing entries put "Impressão" where the other groups put a form name. Their
         ' parameter string starts with "cls|<routine>|", naming the print routine to run. None of
         ' them is mandatory.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                 "Edital", enuFaseRoteiro.Impressao, False, _
                                 "Impressão", "mnuConcurso_FD01", "cls|Imprime_Concurso|", True, _
                                 enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Print routine for required documents. It forwards the same glbParametro 44 as the
         ' matching internal-phase form, so both work on the same document set.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, _
                                         "Impressão", "mnuConcurso_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|44|", True, _
                                         enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Print routine for the legal analysis report, with the same glbParametro 4 as
             ' frmLaudoAnalise.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                      "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, _
                                      "Impressão", "mnuConcurso_FD03", "cls|Imprime_LaudoAnalise|glbParametro|4|", True, _
                                      enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Reuses glbParametro 444049 from the aviso form but omits its Me.Caption pair, since
             ' only the print routine runs.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                       "Aviso de Licitação", enuFaseRoteiro.Impressao, False, _
                                       "Impressão", "mnuConcurso_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|444049|", True, _
                                       enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Print routine for the documentation term, glbParametro 44.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                       "Termo de Documentação", enuFaseRoteiro.Impressao, False, _
                                       "Impressão", "mnuConcurso_FD05", "cls|Imprime_RelJuntada|glbParametro|44|", True, _
                                       enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' The caption includes glbExercicio, so the label text changes with that global. For
             ' example, exercise 5 gives "Reserva de Recurso (5)".
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                            "Reserva de Recurso (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, _
                                            "Impressão", "mnuConcurso_FD06", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, _
                                            enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Same print routine as the reserva entry above, switched to dispensa mode through
             ' glbParametro and labelled with the same exercise suffix.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Dispensa de Reserva (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD07", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


             ' Print routine for the delivery receipt, glbParametro 1, matching frmReciboEntrega.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Recibo de Entrega", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD08", "cls|Imprime_ReciboEntrega|glbParametro|1|", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Printing the attendance list is optional here even in PR, where the form entry is
             ' mandatory.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Lista de Presença", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD09", "cls|Imprime_ListaPresenca|glbParametro|NORMAL|", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' The extra pair UtilizaClasse|True| goes to the print routine alongside the cls
             ' pair. Adjudicação and Homologação pass it too.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Impressão de Ata", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD10", "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

         ' Print routine for the technical opinion, with no extra pairs.
         CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                         "Parecer Técnico", enuFaseRoteiro.Impressao, False, _
                                         "Impressão", "mnuConcurso_FD11", "cls|Imprime_ParecerTecnico|", True, _
                                         enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Print routine for the legal opinion, named after ParecerModalidade like its form.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Parecer Jurídico", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD12", "cls|Imprime_ParecerModalidade", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


        ' Print routine for annulment, with no extra pairs.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Anulação de Processo", enuFaseRoteiro.Impressao, False, _
                                        "Impressão", "mnuConcurso_FD14", "cls|Imprime_Anulacao|", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

        ' Print routine for revocation, with no extra pairs.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Revogação de Processo", enuFaseRoteiro.Impressao, False, _
                                        "Impressão", "mnuConcurso_FD15", "cls|Imprime_Revogacao|", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

        ' Imprime_Deserta serves both Deserta and Frustrada printing. The glbParametro text, which
        ' matches the form captions above, selects the variant.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Licitação Deserta", enuFaseRoteiro.Impressao, False, _
                                        "Impressão", "mnuConcurso_FD16", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


        ' Same routine as Deserta printing, with "Licitação Frustrada" as its glbParametro.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                        "Licitação Frustrada", enuFaseRoteiro.Impressao, False, _
                                        "Impressão", "mnuConcurso_FD17", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, _
                                        enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)

             ' Award printing with UtilizaClasse set to True.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Adjudicação", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD18", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


             ' Ratification printing, the last entry appended to the list.
             CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, _
                                             "Homologação", enuFaseRoteiro.Impressao, False, _
                                             "Impressão", "mnuConcurso_FD19", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, _
                                             enuTipoExecucao.AmbienteIntegrado, parIcone:=enuImagensFiltro.OpcionalDesmarcado, parNivel:=3, pardsFaseRoteiro:=Nothing)


      Catch ex As Exception
         ' Shows the error translated from the VB Err object as a critical message box and does
         ' not rethrow. The caller gets no signal of failure and keeps a partly built parRoteiro.
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub


End Module

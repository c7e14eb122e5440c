' Defines the menu keys for the public call / accreditation (Chamamento Público/Credenciamento)
' process and the routine that fills a clsListaRoteiro with that process's phase entries. The
' routine appends entries in a fixed order: internal phase, external phase, auxiliary menu and
' printing. Each entry carries one of the constant keys below as its tag. When the call type is
' PermissoesMenu, a header node is added before each group, so the list also forms a menu tree for
' editing permissions. In that mode the process object is not read for the attachments entry. Some
' entries depend on global settings (state, integration flag, fiscal year), so the same call can
' yield different lists on different installations.
Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Keys share the "mnuChaPubCre_" prefix followed by a group code (FI internal phase, FE
    ''' external phase, MA auxiliary menu, FD printing) and a number. This lets the header nodes
    ''' added with those prefixes group them. Each key is passed as the tag of exactly one entry in
    ''' the routine below.
    ''' </summary>
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_DOCUMENTACAO                                 As String = "mnuChaPubCre_FI02"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_PARECER_JURIDICA                             As String = "mnuChaPubCre_FI03"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_DELIBERACAO_SUPERIOR                         As String = "mnuChaPubCre_FI04"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_RESERVA                                      As String = "mnuChaPubCre_FI05"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_DISPENSA_RESERVA                             As String = "mnuChaPubCre_FI06"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_PUBLICACAO                                   As String = "mnuChaPubCre_FI07"
    ''' <summary>
    ''' External-phase keys. The numbering has gaps because some external-phase entries are added by
    ''' other routines rather than through these constants.
    ''' </summary>
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_COMISSAO                                     As String = "mnuChaPubCre_FE01"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_CREDENCIAMENTO_FORNECEDOR                    As String = "mnuChaPubCre_FE04"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_CREDENCIAMENTO_ITENS                         As String = "mnuChaPubCre_FE05"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MANUT_VALOR                                  As String = "mnuChaPubCre_FE06"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_RECURSO_ADM                                  As String = "mnuChaPubCre_FE07"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_ANULACAO                                     As String = "mnuChaPubCre_FE08"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_REVOGACAO                                    As String = "mnuChaPubCre_FE9"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_DESERTA                                      As String = "mnuChaPubCre_FE10"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_FRUSTRADA                                    As String = "mnuChaPubCre_FE11"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_HOMOLOGACAO                                As String = "mnuChaPubCre_FE13"
    ''' <summary>
    ''' Auxiliary-menu keys, used for the entries that follow the "Menu Auxiliar" header.
    ''' </summary>
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_COMPOSICAO                                As String = "mnuChaPubCre_MA01"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_HISTORICO                                 As String = "mnuChaPubCre_MA02"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_ANEXOS                                    As String = "mnuChaPubCre_MA03"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_EVENTOS                                   As String = "mnuChaPubCre_MA04"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_CONSULTA_SALDO                            As String = "mnuChaPubCre_MA05"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_COPIA_PROCESSO                            As String = "mnuChaPubCre_MA06"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_EXCLUSAO_FASE                             As String = "mnuChaPubCre_MA07"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_MANUT_PROCESSO                            As String = "mnuChaPubCre_MA08"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_LINHA_TEMPO                               As String = "mnuChaPubCre_MA09"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_MA_DOTACAO_ORCAMENTARIA_CONTA_EXTRA          As String = "mnuChaPubCre_MA10"
    ''' <summary>
    ''' The bare "mnuChaPubCre_FD" key is used as the printing group's header. The FDnn keys below
    ''' are the print items beneath it.
    ''' </summary>
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP                                          As String = "mnuChaPubCre_FD"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_EDITAL                                   As String = "mnuChaPubCre_FD01"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_DOCUMENTO                                As String = "mnuChaPubCre_FD02"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_PARECER                                  As String = "mnuChaPubCre_FD03"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_ANULACAO                                 As String = "mnuChaPubCre_FD05"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_REVOGACAO                                As String = "mnuChaPubCre_FD06"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_HOMOLOGACAO                              As String = "mnuChaPubCre_FD08"
    Public Const CNT_MENU_CHAMAMENTO_PUBLICO_IMP_RESERVA                                  As String = "mnuChaPubCre_FD09"

    ''' <summary>
    ''' Appends phase definitions to parRoteiro in display order, so moving a call moves the item in
    ''' the resulting list. parTipoChamada decides whether group headers and the permission-only
    ''' print item are added. It also decides whether parProcesso's number and year are read.
    ''' parProcesso is still passed to the suspension and publication helpers in every mode.
    ''' </summary>
    Public Sub CriaDefinicaoFases_ChamamentoPublicoCredenciamento(ByVal parRoteiro As clsListaRoteiro, _
                                                                  ByVal parTipoChamada As enuTipoChamadaRoteiro, _
                                                                  ByVal parProcesso As clsProcessoLicitatorio, _
                                                                  ByVal parCredenciamentoMG As Boolean)
        Try

            ' Level 1 root header for the whole process. Its caption appends the law acronym
            ' returned for LeiComplementar123 to the process name. It is added only in permission
            ' mode, before anything else, so every later node hangs below it.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then                                         'SE FOR MODO PERMISSAO MENU, CRIA OS ROTEIROS DOS MENUS PRINCIPAIS PARA PODER ALTERAR DEPOIS
                CriaDefinicaoFasesIncluiMenu(parRoteiro, _
                                             enuTipoRoteiro.FaseProcesso, _
                                             "Chamamento Público/Credenciamento" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.LeiComplementar123), _
                                             "mnuChaPubCre_", 1)
            End If

            ' Level 2 header whose key "mnuChaPubCre_FI" is the prefix of the internal-phase
            ' constants FI02 to FI07 added next.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuChaPubCre_FI", 2)
            End If

            ' First internal-phase entry, the process registration screen itself. Its caption and
            ' tag come from the repository's ChamamentoPublicoCredenciamentoLei8666 menu item
            ' rather than a local constant, so renaming happens there.
            CriaDefinicaoFasesInclui(parRoteiro, _
                                     enuTipoRoteiro.FaseProcesso, _
                                     clsMenuProcessoLicitatorioRepository.ChamamentoPublicoCredenciamentoLei8666.Caption, _
                                     enuFaseRoteiro.FaseInterna, _
                                     True, _
                                     "frmChamamentoPublicoCredenciamento", _
                                     clsMenuProcessoLicitatorioRepository.ChamamentoPublicoCredenciamentoLei8666.Tag, _
                                     Nothing, _
                                     True, _
                                     enuTipoExecucao.AmbienteIntegrado, _
                                     enuImagensFiltro.OpcionalDesmarcado, _
                                     enuTrataModoCP.TrataPermissao, _
                                     Nothing, _
                                     Nothing, _
                                     "")

            ' Parameter strings are pipe-delimited pairs, key|value|. Here the form receives
            ' glbParametro = 30, the same value the matching print item passes to
            ' Imprime_DocumentosExigidos.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", CNT_MENU_CHAMAMENTO_PUBLICO_DOCUMENTACAO, "glbParametro|30|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' The fifth argument varies per entry: True for the registration, documentation,
            ' reserve, supplier and item accreditation, and homologation entries, and False for
            ' the others. Keep it consistent when adding phases.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseInterna, False, "frmParecerJuridico", CNT_MENU_CHAMAMENTO_PUBLICO_PARECER_JURIDICA, "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Deliberação Superior", enuFaseRoteiro.FaseInterna, False, "frmDeliberacaoSuperior", CNT_MENU_CHAMAMENTO_PUBLICO_DELIBERACAO_SUPERIOR, "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' The same form serves both "Reserva de Recurso" and "Dispensa de Reserva". Only
            ' glbParametro distinguishes them ("Solicitacao" versus "Dispensa - Processo"), so
            ' that text must match what frmSolicitacaoDispensaReserva expects.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, "frmSolicitacaoDispensaReserva", CNT_MENU_CHAMAMENTO_PUBLICO_RESERVA, "glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolicitacaoDispensaReserva", CNT_MENU_CHAMAMENTO_PUBLICO_DISPENSA_RESERVA, "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' The fifth argument is computed here: it is True only when the global UF value is
            ' "RS", and False for every other state. The parameter string also appends the numeric
            ' value of enuTipoTelaPublicacao.Publicacao after the "TipoTelaPublicacao" key.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, modXLIB.glbUF.Value = "RS", "frmPublicacao", CNT_MENU_CHAMAMENTO_PUBLICO_PUBLICACAO, "glbParametro|30|TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Publicacao) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' Level 2 header for the external phase, added between the last internal entry and the
            ' first FE entry so the tree groups them correctly.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuChaPubCre_FE", 2)
            End If
            ' External-phase entries start here. Those with Nothing as parameter open their form
            ' without a parameter string.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, False, "frmComissaoJulgadora", CNT_MENU_CHAMAMENTO_PUBLICO_COMISSAO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' Supplier and item accreditation both pass glbParametro "NORMAL" and both use True in
            ' the fifth argument, like the internal documentation and reserve entries.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Credenciamento / Descredenciamento de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmCredenciamentoFornecedor", CNT_MENU_CHAMAMENTO_PUBLICO_CREDENCIAMENTO_FORNECEDOR, "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Credenciamento / Descredenciamento de Itens", enuFaseRoteiro.FaseExterna, True, "frmCredenciamentoItens", CNT_MENU_CHAMAMENTO_PUBLICO_CREDENCIAMENTO_ITENS, "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Valor de Referência", enuFaseRoteiro.FaseExterna, False, "frmManutencaoValorReferencia", CNT_MENU_CHAMAMENTO_PUBLICO_MANUT_VALOR, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", CNT_MENU_CHAMAMENTO_PUBLICO_RECURSO_ADM, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", CNT_MENU_CHAMAMENTO_PUBLICO_ANULACAO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", CNT_MENU_CHAMAMENTO_PUBLICO_REVOGACAO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' Called at this point so whatever the helper adds to parRoteiro lands after
            ' "Revogação de Processo" and before "Licitação Deserta". The arguments 2 and 600 are
            ' forwarded unchanged.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, 2, parProcesso, 600)
            ' "Deserta" and "Frustrada" reuse frmDeserta. The only difference is the "Me.Caption"
            ' parameter, which carries the caption text, together with their own menu keys FE10
            ' and FE11.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", CNT_MENU_CHAMAMENTO_PUBLICO_DESERTA, "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", CNT_MENU_CHAMAMENTO_PUBLICO_FRUSTRADA, "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' Homologation is the last fixed external-phase entry; the two helper calls that
            ' follow append after it.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", CNT_MENU_CHAMAMENTO_PUBLICO_HOMOLOGACAO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' Inserted right after homologation, with the same level and numeric arguments as the
            ' suspension helper above.
            subAdicionaMenuPublicacaoDeliberacao(parRoteiro, 2, parProcesso, 600)
            ' Passes the literal key "mnuChaPubCre_FE15", which is not among the module constants,
            ' to the state-specific external-phase helper. That helper also receives
            ' parTipoChamada, so it can make its own permission-mode decisions.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuChaPubCre_FE15")
            ' Level 2 header for the auxiliary menu, under the same "mnuChaPubCre_MA" prefix as
            ' the MA constants.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuChaPubCre_MA", 2)
            End If
            ' Auxiliary entries all use the MenuAuxiliar phase type and False in the fifth
            ' argument.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", CNT_MENU_CHAMAMENTO_PUBLICO_MA_COMPOSICAO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", CNT_MENU_CHAMAMENTO_PUBLICO_MA_HISTORICO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' State-specific auxiliary entries are inserted between "Histórico da Licitação" and
            ' "Anexos". The helper gets only the "mnuChaPubCre" stem, without the trailing
            ' underscore, plus a True flag.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuChaPubCre", True)

            ' Process year and number for the attachments parameter string, declared here because
            ' they are only needed for that entry.
            Dim dtAno As Short
            Dim nrProcesso As Integer

            ' In permission mode both values are forced to 0, so parProcesso is not dereferenced
            ' for this entry. In any other mode parProcesso must be set, or the property reads
            ' throw and the catch block ends the build.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                dtAno = 0
                nrProcesso = 0
            Else
                dtAno = parProcesso.DtAnoProcesso
                nrProcesso = parProcesso.nrProcesso
            End If
            ' Builds the parameter from the values above. In permission mode it becomes
            ' "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|". Otherwise it embeds the current
            ' process number and year, so the attachments form opens scoped to that process.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", CNT_MENU_CHAMAMENTO_PUBLICO_MA_ANEXOS, "glbParametro|0|nrProcesso|" & CStr(nrProcesso) & "|dtAnoProcesso|" & CStr(dtAno) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")

            ' The event entry exists only when the service reports that the current state has
            ' events. Its parameter passes the numeric value of enuModuloEvento.Licitacao followed
            ' by empty pipe fields.
            If clsFasesProcessoService.EstadoPossuiEvento() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", CNT_MENU_CHAMAMENTO_PUBLICO_MA_EVENTOS, "Modulo|" & CStr(enuModuloEvento.Licitacao) & "||||", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            End If

            ' The budget balance query appears only when the global integration flag
            ' glbinIntegradoCP is True.
            If glbinIntegradoCP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", CNT_MENU_CHAMAMENTO_PUBLICO_MA_CONSULTA_SALDO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            End If

            ' The remaining auxiliary entries are unconditional and appear in this order after any
            ' conditional ones above.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", CNT_MENU_CHAMAMENTO_PUBLICO_MA_COPIA_PROCESSO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", CNT_MENU_CHAMAMENTO_PUBLICO_MA_EXCLUSAO_FASE, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", CNT_MENU_CHAMAMENTO_PUBLICO_MA_MANUT_PROCESSO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", CNT_MENU_CHAMAMENTO_PUBLICO_MA_LINHA_TEMPO, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dotação Orçamentária/Conta Extraorçamentária", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoDespesaContExtr", CNT_MENU_CHAMAMENTO_PUBLICO_MA_DOTACAO_ORCAMENTARIA_CONTA_EXTRA, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' Printing group header, keyed with the bare FD constant and added only in permission
            ' mode.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP, 2)
            End If
            ' Print entries pass "Impressão" where other entries pass a form name. Their parameter
            ' begins with "cls|" and the printing class name. Edital and homologation also add
            ' "UtilizaClasse|True|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_EDITAL, "cls|Imprime_ChamamentoPublicoCredenciamento|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' This reuses glbParametro 30 and the same caption as the internal documentation
            ' phase, so the printed document matches that screen's setting.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_DOCUMENTO, "cls|Imprime_DocumentosExigidos|glbParametro|30|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_PARECER, "cls|Imprime_ParecerJuridico|glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            ' The reserve print item is added only in permission mode. Its caption embeds the
            ' current global fiscal year, so a routine built for a running process has no such
            ' print entry.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & CStr(glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_RESERVA, "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            End If
            ' Annulment and revocation prints pass only the class name, with no further parameter
            ' pairs.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_ANULACAO, "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_REVOGACAO, "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", CNT_MENU_CHAMAMENTO_PUBLICO_IMP_HOMOLOGACAO, "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, enuTrataModoCP.TrataPermissao, Nothing, Nothing, "")
        Catch ex As Exception
            ' Any exception stops the routine mid-list: entries already appended stay in
            ' parRoteiro, and later ones are never added. The error display receives Nothing, not
            ' the caught exception object.
            ExibeException(Nothing)
        End Try
    End Sub

End Module

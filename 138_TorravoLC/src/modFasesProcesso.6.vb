' Registers the phase and menu definitions of one procurement modality into a route list, in four
' groups (internal phase, external phase, auxiliary menu and printing), each entry tying a caption
' to a form name, a menu tag and a pipe-delimited parameter string. Every entry goes through
' CriaDefinicaoFasesInclui or a shared helper, so the order of the calls below is the order in
' which entries reach parRoteiro. Group header menus are added only when the call type is
' PermissoesMenu, while item entries are added on every call. Several items depend on global state
' read during the call: the current UF, glbinIntegradoCP, glbExercicio and flags on
' clsFasesProcessoService.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports SULibrary.Utils

Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Fills parRoteiro for one process or for menu permissions, depending on parTipoChamada;
    ''' parProcesso is read directly only in the else branch at the Anexos step and is otherwise
    ''' handed to helpers. Header calls pass level 1 for the root and 2 for each group, and every
    ''' item call passes 3 as its last argument.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Tomada_de_Preco(ByVal parRoteiro As clsListaRoteiro,
                                                  ByVal parTipoChamada As enuTipoChamadaRoteiro,
                                                  ByVal parProcesso As clsProcessoLicitatorio)

        ' A single Try wraps the whole registration, so a failure in any call stops every entry
        ' that follows it.
        Try

            ' Year and number of the process, kept only to build the Anexos parameter string
            ' further down.
            Dim intAnoProcesso As Short
            ' Integer, not Long, despite its prefix; it holds whatever parProcesso.NrProcesso
            ' returns.
            Dim lngNrProcesso As Integer

            ' Only AdicionaFaseManutencaoProcessoPR reads this variable; the other helpers that
            ' take a phase code get the literal 420 directly, so changing this value alone leaves
            ' them unchanged.
            Dim CodFase As Short = 420
            ' The law is fixed for this modality and, like CodFase, is used only by the Paraná
            ' maintenance helper; the root menu caption computes its law suffix from the same enum
            ' member on its own.
            Dim intLeiLicitacao As enuLeiLicitacao = Global.[AS].Comum.enuLeiLicitacao.Lei_8666

            'Definição de Menus
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Tomada de Preço" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(Global.[AS].Comum.enuLeiLicitacao.Lei_8666), "mnuTomadaPreco_", 1)
            'Fase Interna - Menu
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuTomadaPreco_FI", 2)

            'Fase Interna
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.TomadaPrecoLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmProcessoLicitatorio", clsMenuProcessoLicitatorioRepository.TomadaPrecoLei8666.Tag, "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Internal-phase items share the "mnuTomadaPreco_FI" prefix of their group header. The
            ' fifth argument is a Boolean that is literal True or False on most entries and
            ' computed on a few; here it is True.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuTomadaPreco_FI02", "glbParametro|42|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' The parameter strings are pipe-delimited key and value pairs, starting here with the
            ' key glbParametro; their values are passed through unchanged and are read by the
            ' named form.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, "frmLaudoAnalise", "mnuTomadaPreco_FI03", "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Besides glbParametro, this string sets Me.Caption, so the shared frmImprimeDocumento
            ' form gets the caption "Aviso de Licitação" from the route entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuTomadaPreco_FI04", "glbParametro|442036|Me.Caption|Aviso de Licitação|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuTomadaPreco_FI05", "glbParametro|42|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Reserva de Recurso and Dispensa de Reserva open the same form,
            ' frmSolicitacaoDispensaReserva; only the glbParametro value ("Solicitacao" or
            ' "Dispensa - Processo") tells the two entries apart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, "frmSolicitacaoDispensaReserva", "mnuTomadaPreco_FI06", "glbParametro|Solicitacao", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolicitacaoDispensaReserva", "mnuTomadaPreco_FI07", "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' The Boolean here comes from _defineFasePublicacaoObrigatoria() at registration time,
            ' not from a literal. Concatenating an enum with & turns it into its numeric value, so
            ' if IncluirEdital were 1 the string would be "glbParametro|42|TipoTelaPublicacao|1|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, _defineFasePublicacaoObrigatoria(), "frmPublicacao",
                                     "mnuTomadaPreco_FI08",
                                     "glbParametro|42|TipoTelaPublicacao|" & enuTipoTelaPublicacao.IncluirEdital & "|",
                                     True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Last internal-phase item; the external-phase header that follows is again added only
            ' for PermissoesMenu calls.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuTomadaPreco_FI09", "glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            'Fase Externa - Menu
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuTomadaPreco_FE", 2)

            'Fase Externa (Licitante)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuTomadaPreco_FE01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Only when glbUF.Value is exactly "PR" does the Boolean become True; any other UF,
            ' including a different letter case, gives False.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, glbUF.Value = "PR", "frmListaPresenca", "mnuTomadaPreco_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' External-phase items use the "mnuTomadaPreco_FE" prefix. Here, as on most of them,
            ' the parameter is "glbParametro|NORMAL|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuTomadaPreco_FE03", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Entries whose parameter is Nothing carry no parameter string at all, which differs
            ' from passing an empty one.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Proponentes", enuFaseRoteiro.FaseExterna, False, "frmManutencaoProponente", "mnuTomadaPreco_FE21", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' The supplier qualification entry comes from a shared helper, given tag FE30. Calls
            ' run in this sequence, so tag numbers do not follow entry order: FE21 and FE30 are
            ' registered before FE04.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuTomadaPreco_FE30")
            ' Proposta Comercial uses the key value PROPOSTA, while the neighbouring external
            ' items pass NORMAL.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuTomadaPreco_FE04", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuTomadaPreco_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuTomadaPreco_FE06", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostas", "mnuTomadaPreco_FE07", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Empate Ficto carries tag FE20 but sits between FE07 and FE08 in registration order.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Empate Ficto", enuFaseRoteiro.FaseExterna, True, "frmEmpateFictoPL", "mnuTomadaPreco_FE20", "glbParametro|Empate Ficto|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuTomadaPreco_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", "mnuTomadaPreco_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", "mnuTomadaPreco_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuTomadaPreco_FE11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuTomadaPreco_FE12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuTomadaPreco_FE13", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Suspension is added by a helper that gets ExecucaoTela as its call type whatever
            ' parTipoChamada is, together with the literal phase code 420.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.ExecucaoTela, parProcesso, 420)
            ' Deserta and Frustrada both open frmDeserta; each entry sets its own Me.Caption, and
            ' that caption is the only difference between them.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuTomadaPreco_FE14", "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuTomadaPreco_FE15", "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Adjudicação and Homologação are the last plain external items with True as the
            ' Boolean; the helpers after them add further external entries.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuTomadaPreco_FE16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuTomadaPreco_FE17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Publication of the homologation is delegated like the suspension: fixed ExecucaoTela
            ' and literal 420 rather than the incoming call type.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.ExecucaoTela, parProcesso, 420)
            ' UF-specific external-phase entries come from a shared helper that gets the incoming
            ' call type and the tag "mnuTomadaPreco_FE18".
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuTomadaPreco_FE18")

            'Menu Auxiliar
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuTomadaPreco_MA", 2)
            ' Auxiliary-menu items use the "mnuTomadaPreco_MA" prefix and pass False as the
            ' Boolean throughout.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuTomadaPreco_MA01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", "mnuTomadaPreco_MA10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Shared UF-dependent auxiliary entries; this helper gets the bare prefix
            ' "mnuTomadaPreco" and True, unlike the FE helper, which gets a full tag.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuTomadaPreco", True)

            ' For a permissions call no process fields are read and both values stay 0. For any
            ' other call parProcesso must hold the current process, because DtAnoProcesso and
            ' NrProcesso are read from it directly.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                intAnoProcesso = 0
                lngNrProcesso = 0
            Else
                ' Option Strict Off lets this assignment narrow to Short without a cast; a value
                ' out of Short range would raise an overflow that the Catch below handles.
                intAnoProcesso = parProcesso.DtAnoProcesso
                lngNrProcesso = parProcesso.NrProcesso
            End If

            ' The process identity is baked into the parameter string when the entry is
            ' registered: NrProcesso 15 with year Y gives
            ' "glbParametro|0|nrProcesso|15|dtAnoProcesso|Y|", and a permissions call gives zeros
            ' for both.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuTomadaPreco_MA06", "glbParametro|0|nrProcesso|" & lngNrProcesso & "|dtAnoProcesso|" & intAnoProcesso & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Evento is registered only when EstadoPossuiEvento is true; its string begins with
            ' Modulo instead of glbParametro and ends with empty fields between the pipes.
            If clsFasesProcessoService.EstadoPossuiEvento Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuTomadaPreco_MA15", "Modulo|" & enuModuloEvento.Licitacao & "||||", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Balance lookup is offered only when glbinIntegradoCP is set.
            If glbinIntegradoCP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuTomadaPreco_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuTomadaPreco_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuTomadaPreco_MA11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' The winner cancellation entry depends on a clsFasesProcessoService flag, not on a UF
            ' comparison made here.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuTomadaPreco_MA12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If
            ' Tag MA14 is registered only for UF "RS", so its position in the list shifts the
            ' entries after it only in that state.
            If glbUF.Value = "RS" Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuTomadaPreco_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Reuses frmProcessoLicitatorio, the form of the modality's first internal entry; the
            ' extra "@Manute" field in the string is what sets this entry apart from that one.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Prazos", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoLicitatorio", "mnuTomadaPreco_MA16", "glbParametro|2|@Manute|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The UF test here goes through glbPrefeitura.UF and the enuUF enum, not the glbUF
            ' string used elsewhere.
            If glbPrefeitura.UF = enuUF.São_Paulo Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuTomadaPreco_MA17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Another shared maintenance helper with the fixed ExecucaoTela call type and literal
            ' 420.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.ExecucaoTela, parProcesso, 420)

            'Adiciona Fases de Manutenção de Processo do Paraná (Fase para alteração de Publicação)
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, CodFase, intLeiLicitacao)

            ' Linha do Tempo is added on every call, after the Paraná helper's entries.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuTomadaPreco_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Compared here against glbUF directly rather than glbUF.Value; under Option Strict
            ' Off the comparison compiles either way.
            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuTomadaPreco_MA19", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If
            ' Despite the state name in its caption, this entry depends only on
            ' EstadoPossuiResponsavelLicitacao, not on the UF test just above.
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuTomadaPreco_MA20", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            End If

            ' Last auxiliary entry, again from a helper given ExecucaoTela and 420; the printing
            ' header follows only for PermissoesMenu.
            subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.ExecucaoTela, parProcesso, 420)

            'Impressão
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuTomadaPreco_FD", 2)
            ' Printing items pass "Impressão" in the form-name position, and their parameter
            ' string starts with "cls|" followed by an Imprime_ name. Their glbParametro values
            ' match the interactive entries of the same caption, for example 2 for Edital.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD01", "cls|Imprime_ProcessoLicitatorio|glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|42|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD03", "cls|Imprime_LaudoAnalise|glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|442036|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD05", "cls|Imprime_RelJuntada|glbParametro|42|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' The caption embeds glbExercicio when the entry is registered, so the text shows the
            ' exercise current at that moment, not one read later.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD06", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD07", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD08", "cls|Imprime_ReciboEntrega|glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD09", "cls|Imprime_ListaPresenca|glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Ata, Adjudicação and Homologação pass "UtilizaClasse|True|" where the others pass
            ' glbParametro values.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD10", "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Pareceres, Anulação and Revogação carry only the cls key with no further pairs.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD11", "cls|Imprime_ParecerTecnico|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD12", "cls|Imprime_ParecerModalidade", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD14", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD15", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' As in the interactive entries, Deserta and Frustrada print through the same
            ' Imprime_Deserta name and differ only in the glbParametro text.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD16", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD17", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD18", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuTomadaPreco_FD19", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

        Catch
            ' The exception is not bound to a variable, so ExibeException gets Nothing. Entries
            ' added before the failure are not removed here, and the caller gets no exception
            ' back.
            ExibeException(Nothing)
        End Try

    End Sub

End Module

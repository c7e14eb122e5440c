' Builds the phase definitions for a justification-type process and registers each screen or
' report in the given roteiro under four groups: internal phase, external phase, auxiliary menu
' and printing. Each entry goes through CriaDefinicaoFasesInclui with a caption, a phase group, a
' form name, a tag and a parameter string made of key|value| pairs. Tags take the form
' mnuJustificativ_ plus a group code and a number. Menu headers are added through
' CriaDefinicaoFasesIncluiMenu only when the call type is PermissoesMenu, so other call types get
' the same entries without headers. Some entries depend on the state read from glbUF or
' glbPrefeitura, on glbinIntegradoCP, or on checks in clsFasesProcessoService, and some blocks are
' delegated to shared subAdicionaMenu and CriaDefinicaoFases_*_UF helpers.
Option Explicit On
Imports [AS].Comum
Partial Public Module modFasesProcesso

    ''' <summary>
    ''' parRoteiro receives the definitions. parTipoChamada decides whether headers are emitted and
    ''' whether parProcesso is read for the attachment parameters. parProcesso is passed to
    ''' ComissaoObrigatoria and to the shared helpers, and this method reads its properties only at
    ''' the attachment step. Entries are registered in the order of the calls below, so moving a
    ''' call changes where that entry falls relative to its neighbours.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Justificativa(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' A single Try wraps the whole build. An exception from any call stops the sequence at
        ' that point: entries already registered stay in parRoteiro and the remaining ones are
        ' never added.
        Try
        ' The year and number declared here feed only the Anexos parameter string. Despite the lng
        ' prefix they are Short and Integer.
        Dim lngDtAnoProcesso As Short
        Dim lngNrProcesso As Integer
        ' Passed to AdicionaFaseManutencaoProcessoPR. It matches the literal 200 given to the
        ' subAdicionaMenu helpers further down.
        Dim lngNrMenu As Short = 200
        ' Fixed at Estadual and handed unchanged to AdicionaFaseManutencaoProcessoPR; the root
        ' caption below also uses Estadual directly.
        Dim uf As enuLeiLicitacao = enuLeiLicitacao.Estadual


        ' Root node at level 1 with tag "mnuJustificativ_". Its caption is "Justificativa"
        ' followed by the law abbreviation returned for Estadual. Group headers below use level 2
        ' and tags ending in FI, FE, MA and FD. Individual entries carry a two-digit suffix on
        ' those codes and pass 3 in the matching position of CriaDefinicaoFasesInclui.
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Justificativa" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Estadual), "mnuJustificativ_", 1)
        '---------------------------------------------------------------------
        '[FASE INTERNA]
        '---------------------------------------------------------------------
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuJustificativ_FI", 2)

        '[FASE INTERNA - Dispensa por Justificativa (Art. 24,Lei 8.666/93)]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.DispensaPorJustificativaLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmDispensaLicitacao", clsMenuProcessoLicitatorioRepository.DispensaPorJustificativaLei8666.Tag, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Documentação Obrigatória]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuJustificativ_FI02", "glbParametro|20|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Parecer Jurídico]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseInterna, False, "frmParecerJuridico", "mnuJustificativ_FI03", "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Deliberação Superior]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Deliberação Superior", enuFaseRoteiro.FaseInterna, False, "frmDeliberacaoSuperior", "mnuJustificativ_FI04", "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")


        '[FASE INTERNA - Extrato da Justificativa]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Extrato da Justificativa", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuJustificativ_FI05", "glbParametro|320016|Me.Caption|Extrato da Justificativa|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Termo de Documentação]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuJustificativ_FI06", "glbParametro|20|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Reserva de Recurso]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, "frmSolicitacaoDispensaReserva", "mnuJustificativ_FI07", "glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Dispensa de Reserva]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolicitacaoDispensaReserva", "mnuJustificativ_FI08", "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Publicação]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, glbUF.Value = "RS", "frmPublicacao", "mnuJustificativ_FI09", "glbParametro|20|" & "TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Justificativa) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE INTERNA - Recibo de Entrega]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuJustificativ_FI10", "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '---------------------------------------------------------------------
        '[FASE EXTERNA]
        '---------------------------------------------------------------------
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuJustificativ_FE", 2)

        '[FASE EXTERNA - Comissão de Licitação]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuJustificativ_FE01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Habilitação de Fornecedor]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuJustificativ_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Qualificação de Fornecedor]
        subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuJustificativ_FE30")

        '[FORNECEDORES]
        '[FASE EXTERNA - Proposta Comercial]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuJustificativ_FE03", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Desclassificação de Fornecedor]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuJustificativ_FE04", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Mapa Comparativo de Preços]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuJustificativ_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Classificação de Propostas]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostas", "mnuJustificativ_FE06", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Impressão de Ata]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuJustificativ_FE07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Recurso Administrativo]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuJustificativ_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' Anulação, and Revogação on the next call, pass Nothing as parameters, so their forms
        ' open with no key|value| pairs. Their printed counterparts are FD11 and FD12 in the
        ' printing group.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuJustificativ_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' The suspension entry comes from subAdicionaMenuSuspensaoProcesso right after this call,
        ' so in registration order it sits between tags FE10 and FE11.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuJustificativ_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Suspensão de Processo]
        subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.MontaProcesso, parProcesso, 200)

        '[FASE EXTERNA - Licitação Deserta]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuJustificativ_FE11", "Me.Caption|" & "Licitação Deserta" & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Licitação Frustrada]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuJustificativ_FE12", "Me.Caption|" & "Licitação Frustrada" & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Adjudicação]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuJustificativ_FE13", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[FASE EXTERNA - Homologação]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuJustificativ_FE14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' Like the suspension, maintenance and allocation helpers, this helper receives
        ' MontaProcesso as the call type, together with the literal 200. The UF helpers, on the
        ' next call and in the auxiliary menu, receive parTipoChamada as given.
        subAdicionaMenuPublicacaoDeliberacao(parRoteiro, enuTipoChamadaRoteiro.MontaProcesso, parProcesso, 200)

        ' State-specific external-phase entries are added through this helper with tag FE15.
        ' Because the call comes after Homologação (FE14), they land at the end of the external
        ' phase.
        CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuJustificativ_FE15")


        '---------------------------------------------------------------------
        '[MENU AUXILIAR]
        '---------------------------------------------------------------------
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuJustificativ_MA", 2)

        '[MENU AUXILIAR - Composição do Processo]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuJustificativ_MA01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' Only the tag prefix "mnuJustificativ" is passed, along with True, rather than a full
        ' tag. Whatever this helper registers falls between Composição do Processo (MA01) and
        ' Histórico da Licitação (MA10).
        CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuJustificativ", True)

        ' The history entry always follows the state-specific auxiliary entries and precedes
        ' Anexos; it opens frmHistoricoPregao with no parameters.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", "mnuJustificativ_MA10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' In PermissoesMenu mode parProcesso is not read and both values stay at 0. The Anexos
        ' string then reads glbParametro|0|nrProcesso|0|dtAnoProcesso|0|.
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            lngDtAnoProcesso = 0
            lngNrProcesso = 0
        Else
            ' In every other mode parProcesso must be set. If it is Nothing, the property read
            ' throws and the Catch ends the build before Anexos. For NrProcesso 15 and
            ' DtAnoProcesso 24, the string becomes glbParametro|0|nrProcesso|15|dtAnoProcesso|24|.
            lngDtAnoProcesso = parProcesso.DtAnoProcesso
            lngNrProcesso = parProcesso.NrProcesso
        End If

        '[MENU AUXILIAR - Anexos]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuJustificativ_MA06", "glbParametro|0|" & "nrProcesso|" & CStr(lngNrProcesso) & "|" & "dtAnoProcesso|" & CStr(lngDtAnoProcesso) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        'Menu EVENTO 
        If clsFasesProcessoService.EstadoPossuiEvento() Then
            ' Added only when EstadoPossuiEvento returns True. The parameters are Modulo|1|
            ' followed by empty pipe-delimited fields.
            Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuJustificativ_MA15", "Modulo|" & CStr(1) & "||||", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        End If

        ' Any nonzero glbinIntegradoCP, not just 1, adds the expense balance lookup (MA07).
        If glbinIntegradoCP <> 0 Then
            '[MENU AUXILIAR - Consulta Saldo de Despesa]
            Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuJustificativ_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        End If

        ' The copy entry, and the phase exclusion entry on the next call, are registered
        ' unconditionally and take no parameters.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuJustificativ_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuJustificativ_MA11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        'Cancelamento do Vencedor
        If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao() Then
            ' Added only when EstadoPossuiCancelamentoVencedorLicitacao returns True.
            Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuJustificativ_MA12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        End If

        ' This RS check compares glbUF.Value as a string. The SP check on the next line reads
        ' glbPrefeitura.UF against an enum value instead, so the two entries depend on different
        ' sources.
        If glbUF.Value = "RS" Then Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuJustificativ_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        ' Audesp maintenance is added only when glbPrefeitura.UF equals enuUF.SP, with tag MA15.
        If glbPrefeitura.UF = enuUF.SP Then Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuJustificativ_MA15", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[MENU AUXILIAR - Manutenção do Processo SU]
        subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.MontaProcesso, parProcesso, 200)

        'PR 
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, lngNrMenu, uf)

        ' Linha do Tempo is always registered. It comes after the manutenção entries added by
        ' subAdicionaMenuManutencaoProcessoDemais and AdicionaFaseManutencaoProcessoPR.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuJustificativ_MA16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' Here glbUF itself is compared with "MG", unlike the .Value read used for RS above. The
        ' comparison relies on glbUF comparing directly with a String.
        If glbUF = "MG" Then
            '[MENU AUXILIAR - Manutenção do Processo TCE/MG]
            Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuJustificativ_MA17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        End If

        '[MENU AUXILIAR - Responsáveis por Licitação]
        If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao() Then
            ' The caption names TCE/MG, but the entry is gated by
            ' EstadoPossuiResponsavelLicitacao, not by the MG check above.
            Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuJustificativ_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        End If

        '[MENU AUXILIAR - Dotação][MENU AUXILIAR - Dotação Orçamentária e Conta Extra]
        subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.MontaProcesso, parProcesso, 200)

        '---------------------------------------------------------------------
        '[IMPRESSÃO]
        '---------------------------------------------------------------------
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuJustificativ_FD", 2)

        '[IMPRESSÃO - Edital ]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD01", "cls|Imprime_DispensaLicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Documentação Obrigatória]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD02", "cls|Imprime_DocumentosExigidos|" & "glbParametro|20|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Parecer Jurídico]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD03", "cls|Imprime_ParecerJuridico|" & "glbParametro|2|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Extrato da Justificativa]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Extrato da Justificativa", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD04", "cls|Imprime_ImprimeDocumento|" & "glbParametro|320016|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Termo de Documentação]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD05", "cls|Imprime_RelJuntada|" & "glbParametro|20|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Reserva de Recurso]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & CStr(glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD06", "cls|Imprime_SolicitacaoDispensaReserva|" & "glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Dispensa de Reserva]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva (" & CStr(glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD07", "cls|Imprime_SolicitacaoDispensaReserva|" & "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Recibo de Entrega]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD08", "cls|Imprime_ReciboEntrega|" & "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Impressão de Ata]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD09", "cls|Imprime_ImprimeAta|" & "UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' Printing entries pass "Impressão" in the form position and name the routine through the
        ' cls key. Anulação, and Revogação on the next call, carry no other pairs.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD11", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD12", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Licitação Deserta]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD13", "cls|Imprime_Deserta|" & "glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        '[IMPRESSÃO - Licitação Frustrada]
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD14", "cls|Imprime_Deserta|" & "glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        ' Adjudicação, Homologação on the next call, and Impressão de Ata all add
        ' UtilizaClasse|True| after the cls pair. The other printing entries add a glbParametro
        ' pair or nothing.
        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD15", "cls|Imprime_Adjudicacao|" & "UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        Call CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuJustificativ_FD16", "cls|Imprime_Homologacao|" & "UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        Catch ex As Exception
        ' The exception is not rethrown: ExibeException is called with Nothing and the method
        ' returns normally. The caller gets back a roteiro holding only the entries registered
        ' before the failure.
        Call ExibeException(Nothing)
        End Try
    End Sub
End Module

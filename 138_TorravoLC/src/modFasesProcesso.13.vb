' Builds the list of phase definitions for the Dispensa por Limite procurement process in the
' roteiro passed in. The list has four groups: internal phases, external phases, an auxiliary menu
' and print entries. One routine fills it through a fixed sequence of CriaDefinicaoFasesInclui
' calls, with helper routines and clsFasesProcessoService checks adding further entries at set
' points in that sequence. The call type decides two things: whether menu group headers are added,
' and whether process numbers are read from the process object. The prefecture's state, CP
' integration and service flags switch single entries on or off.
Imports [AS].Comum
Imports System.Reflection

Partial Public Module modFasesProcesso
    '**************************************************************************************************************
    'Dispensa por Limite
    '**************************************************************************************************************
    Public Sub CriaDefinicaoFases_Dispensa_por_Limite(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)
        ' Every call sits inside this one Try, so a failure in any entry skips all the entries
        ' after it in the sequence.
        Try
            ' Hold the year and number of the current process. They are filled only just before
            ' the Anexos entry and are written into its parameter string.
            Dim shtCtrIdProcesso As Short
            Dim intCtrNrProcesso As Integer
            ' Only AdicionaFaseManutencaoProcessoPR reads this value; nothing else in the routine
            ' uses it.
            Dim intOrdem As Int16 = 100

            ' Fixed law for this routine. It supplies the suffix added to the top menu caption and
            ' is also passed to AdicionaFaseManutencaoProcessoPR, so changing it affects both
            ' places.
            Const UFChamada As enuLeiLicitacao = enuLeiLicitacao.Lei868693

            '=================================================
            'Fase Principal (Interna/Externa/Menu Auxiliar)
            '=================================================
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa por Limite" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(UFChamada), "mnuDispensa_", 1)
            '============================
            'Fases Internas
            '============================
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuDispensa_FI", 2)
            ' These two entries take their caption and tag from
            ' clsMenuProcessoLicitatorioRepository rather than from literals, so edits there
            ' change this roteiro as well. Every phase entry passes 3, while the header entries
            ' that are added only for PermissoesMenu pass 1 or 2.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.DispensaPorLimiteSimplesLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmSimples", clsMenuProcessoLicitatorioRepository.DispensaPorLimiteSimplesLei8666.Tag, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.DispensaPorLimiteCompletaLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmDispensavel", clsMenuProcessoLicitatorioRepository.DispensaPorLimiteCompletaLei8666.Tag, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' The eighth argument is a pipe-separated string of name/value pairs, such as
            ' glbParametro with 10. The same values appear again in the matching print entries
            ' further down, so keep both in step when changing one.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuDispensa_FI03", "glbParametro|10|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' The fifth argument is a Boolean that differs per entry. Most entries pass a literal,
            ' while Publicação and Comissão de Licitação compute it.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseInterna, False, "frmParecerJuridico", "mnuDispensa_FI04", "glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Deliberação Superior", enuFaseRoteiro.FaseInterna, False, "frmDeliberacaoSuperior", "mnuDispensa_FI05", "glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' Besides the glbParametro value, this entry passes a Me.Caption pair so the shared
            ' frmImprimeDocumento form receives the text for this phase.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Extrato da Justificativa", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuDispensa_FI06", "glbParametro|310007|Me.Caption|Extrato da Justificativa|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuDispensa_FI07", "glbParametro|10|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' Reserva de Recurso and Dispensa de Reserva open the same form. Only the glbParametro
            ' value, Solicitacao or Dispensa - Processo, tells them apart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, "frmSolicitacaoDispensaReserva", "mnuDispensa_FI08", "glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolicitacaoDispensaReserva", "mnuDispensa_FI09", "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' The flag is True only when glbUF.Value equals "RS". The parameter string also embeds
            ' the numeric value of enuTipoTelaPublicacao.Processo through string concatenation.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, glbUF.Value = "RS", "frmPublicacao", "mnuDispensa_FI10", "glbParametro|10|TipoTelaPublicacao|" & enuTipoTelaPublicacao.Processo & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuDispensa_FI11", "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            '============================
            'Fases Externas
            '============================
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuDispensa_FE", 2)
            ' The flag comes from clsFasesProcessoService.ComissaoObrigatoria, which receives both
            ' the call type and the process. The result can therefore differ between a
            ' PermissoesMenu pass and a pass for a specific process.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuDispensa_FE01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuDispensa_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' A helper adds the qualification entries under key mnuDispensa_FE30, between
            ' Habilitação and Proposta Comercial in the sequence. It receives the caller's call
            ' type.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuDispensa_FE30")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuDispensa_FE03", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuDispensa_FE04", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuDispensa_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostas", "mnuDispensa_FE06", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuDispensa_FE07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuDispensa_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuDispensa_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuDispensa_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' This helper, like the deliberation-publication, manutenção-demais and dotação
            ' helpers below, is given RotinaManual and 100 rather than parTipoChamada. Its
            ' arguments therefore stay the same whatever the caller passes.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.RotinaManual, parProcesso, 100)
            ' Deserta and Frustrada share frmDeserta. The Me.Caption value in the parameter string
            ' is the only difference between them, and keys FE11 and FE12 keep the two entries
            ' distinct.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuDispensa_FE11", "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuDispensa_FE12", "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuDispensa_FE13", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuDispensa_FE14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            subAdicionaMenuPublicacaoDeliberacao(parRoteiro, enuTipoChamadaRoteiro.RotinaManual, parProcesso, 100)
            ' A helper adds the state-specific external-phase entries under key mnuDispensa_FE15,
            ' after Homologação and the deliberation-publication entries.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuDispensa_FE15")

            '============================
            'Menu Auxiliar
            '============================
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuDispensa_MA", 2)
            ' Every auxiliary-menu entry in this routine passes False as the fifth argument.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuDispensa_MA01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", "mnuDispensa_MA10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' A helper adds the state-specific auxiliary entries, receiving the mnuDispensa prefix
            ' and True, before the Anexos entry.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuDispensa", True)

            ' In a PermissoesMenu pass the process object is not read here and both values are set
            ' to zero. In any other call type parProcesso must be usable, because DtAnoProcesso
            ' and NrProcesso are read from it.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                shtCtrIdProcesso = 0
                intCtrNrProcesso = 0
            Else
                shtCtrIdProcesso = parProcesso.DtAnoProcesso
                intCtrNrProcesso = parProcesso.NrProcesso
            End If

            ' Example: with NrProcesso 45 and the year field holding 22, the string becomes
            ' "glbParametro|0|nrProcesso|45|dtAnoProcesso|22|". In a PermissoesMenu pass both
            ' numbers are 0.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuDispensa_MA06", "glbParametro|0|nrProcesso|" & CStr(intCtrNrProcesso) & "|dtAnoProcesso|" & CStr(shtCtrIdProcesso) & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' Added only when the service reports that the state has events. CInt(1) concatenates
            ' into the parameter "Modulo|1||||".
            If clsFasesProcessoService.EstadoPossuiEvento Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuDispensa_MA15", "Modulo|" & CInt(1) & "||||", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' Consulta Saldo de Despesa appears for any CP integration value other than
            ' NaoIntegrado.
            If glbinIntegradoCP <> enuIntegrado.NaoIntegrado Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuDispensa_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuDispensa_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuDispensa_MA11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuDispensa_MA12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' State-gated auxiliary entries compare glbPrefeitura.UF with enuUF values. The
            ' Publicação entry above instead compares glbUF.Value with a string, so the two checks
            ' read different globals.
            If glbPrefeitura.UF = enuUF.RioGrandeDoSul Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuDispensa_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            If glbPrefeitura.UF = enuUF.SaoPaulo Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuDispensa_MA15", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.RotinaManual, parProcesso, 100)

            ' Receives intOrdem, which is 100, and the law constant. Whether it adds anything is
            ' decided inside the service.
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, intOrdem, UFChamada)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuDispensa_MA16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            ' This entry is added only for Minas Gerais. The Responsáveis entry that follows is
            ' gated by a service flag rather than by a UF comparison.
            If glbPrefeitura.UF = enuUF.MinasGerais Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuDispensa_MA17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            End If

            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuDispensa_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

            subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.RotinaManual, parProcesso, 100)

            '============================
            'Fases Documentos
            '============================
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuDispensa_FD", 2)
            ' Print entries pass the literal "Impressão" where other entries pass a form name. The
            ' routine to run is named after cls in the parameter string, and every print entry
            ' passes False as the flag.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD01", "cls|Imprime_Simples|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|10|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD03", "cls|Imprime_ParecerJuridico|glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Extrato da Justificativa", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|310007|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD05", "cls|Imprime_RelJuntada|glbParametro|10|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' The caption embeds the current exercise: a glbExercicio of 7 gives "Reserva de
            ' Recurso (7)". The text therefore changes with the active exercise, and the same
            ' applies to Dispensa de Reserva.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & CStr(glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD06", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva (" & CStr(glbExercicio) & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD07", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD08", "cls|Imprime_ReciboEntrega|glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' Ata, Adjudicação and Homologação pass UtilizaClasse with True instead of a
            ' glbParametro pair.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD09", "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD11", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD12", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            ' Deserta and Frustrada both reuse Imprime_Deserta and are told apart by the
            ' glbParametro text, mirroring FE11 and FE12 above.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD13", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD14", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD15", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuDispensa_FD16", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

        Catch
            ' Any exception from one of the calls ends the sub here and is passed to
            ' ExibeException with Nothing. This routine does not remove entries added before the
            ' failure, and it does not add the entries that come after it.
            ExibeException(Nothing)
        End Try
    End Sub

End Module

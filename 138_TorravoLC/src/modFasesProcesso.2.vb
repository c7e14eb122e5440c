' Builds the phase route of a Concorrência procurement under Lei 8666 into parRoteiro through a
' long, fixed sequence of CriaDefinicaoFasesInclui calls, grouped as internal phase, external
' phase, auxiliary menu and printing. Each entry pairs a caption and section with a Boolean flag,
' a form name (or "Impressão" for print entries), a menu key built on the mnuConcorrencia_ prefix
' and, where needed, a pipe-delimited parameter string. When parTipoChamada is PermissoesMenu,
' section header entries are also added through CriaDefinicaoFasesIncluiMenu, and the Anexos
' parameters carry zeros instead of the process number and year. Some entries depend on the state
' (glbUF, glbPrefeitura.UF), a global flag or clsFasesProcessoService checks. Several helper
' routines add their own entries partway through, so the order of the calls is the order in which
' entries reach parRoteiro.
Imports [AS].Comum
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Public Module modFasesProcesso


    '/// *********************************************************************
    '/// Rotina que cria as Fases para a Concorrência
    '/// *********************************************************************
    '/// *********************************************************************
    Public Sub CriaDefinicaoFases_Concorrencia(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' Every step runs inside one Try, so an exception in any call stops the build at that
        ' point. Nothing here removes the entries already handed to parRoteiro before the failure.
        Try

            ' Holds the year value put into the Anexos parameter string. It stays 0 when the call
            ' is for menu permissions.
            Dim intGrupoRoteiro As Short = 0
            ' Holds the process number for the same Anexos parameter string, also 0 in permission
            ' mode.
            Dim lngNrProcesso As Integer

            ' Shared operation code passed unchanged to the suspension, homologation-publication,
            ' maintenance and budget helpers, and to AdicionaFaseManutencaoProcessoPR.
            Const TipoOperacao As Short = 410
            ' Law selector whose only consumer in this routine is
            ' AdicionaFaseManutencaoProcessoPR. The top menu caption names Lei8666 directly
            ' instead of reading this variable.
            Dim TipoLei As enuLeiLicitacao

            TipoLei = enuLeiLicitacao.Lei8666

            ' Header entries are created only in permission mode, so other call types receive
            ' phase entries with no section headers. The top group is added at level 1; each
            ' section below it uses level 2.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' The caption is "Concorrência" followed by the law suffix returned by
                ' RetornarSiglaLeiLicitacao, and the group key is the bare "mnuConcorrencia_"
                ' prefix.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Concorrência" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Lei8666), "mnuConcorrencia_", 1)
            End If

            'Início da Fase Interna
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' The internal-phase header key "mnuConcorrencia_FI" is the prefix of the FI02 to
                ' FI09 keys below. The opening entry instead takes its caption and key from
                ' clsMenuProcessoLicitatorioRepository.ConcorrenciaLei8666. Reserva and Dispensa
                ' share frmSolicitacaoDispensaReserva and differ only in the parameter string.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuConcorrencia_FI", 2)
            End If

            'Abre o Processo
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.ConcorrenciaLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmProcessoLicitatorio", clsMenuProcessoLicitatorioRepository.ConcorrenciaLei8666.Tag, "glbParametro|1|")

            'Documentação Obrigatória
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuConcorrencia_FI02", "glbParametro|41|")

            'Fase Interna - Laudo de Análise Jurídica
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, "frmLaudoAnalise", "mnuConcorrencia_FI03", "glbParametro|1|")

            'Fase Interna - Aviso de Licitação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuConcorrencia_FI04", "glbParametro|441030|Me.Caption|Aviso de Licitação|")

            'Fase Interna - Termo de Documentação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuConcorrencia_FI05", "glbParametro|41|")

            ' Reserva de Recurso
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, "frmSolicitacaoDispensaReserva", "mnuConcorrencia_FI06", "glbParametro|Solicitacao")

            'Dispensa de Reserva
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolicitacaoDispensaReserva", "mnuConcorrencia_FI07", "glbParametro|Dispensa - Processo|")

            'Fase Interna -  Publicação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, _defineFasePublicacaoObrigatoria(), "frmPublicacao", "mnuConcorrencia_FI08", "glbParametro|41|" & "TipoTelaPublicacao|" & 0 & "|")

            'Termo de Entrega
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuConcorrencia_FI09", "glbParametro|1|")

            ' External-phase header, again only in permission mode. It must precede the FE entries
            ' so the header appears ahead of them in the sequence.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' External keys do not follow numeric order (FE21, FE30 and FE20 sit between lower
                ' numbers). Position in the sequence comes from the order of calls, not from the
                ' key.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuConcorrencia_FE", 2)
            End If
            '/////////////////////////////////////////////////////////////////
            '///// FASE EXTERNA
            '/////////////////////////////////////////////////////////////////

            'Comissão
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuConcorrencia_FE01")

            'Lista de Presença
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, glbUF.Value = "PR", "frmListaPresenca", "mnuConcorrencia_FE02", "glbParametro|NORMAL||")

            'Habilitação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuConcorrencia_FE03", "glbParametro|NORMAL|")

            'Manutenção de Proponentes
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Proponentes", enuFaseRoteiro.FaseExterna, False, "frmManutencaoProponente", "mnuConcorrencia_FE21")
            ' The supplier-qualification entries are inserted between Manutenção de Proponentes
            ' and Proposta Comercial. The helper receives the caller's parTipoChamada and
            ' parProcesso, plus FE30 as its key.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuConcorrencia_FE30")

            'Proposta Comercial
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuConcorrencia_FE04", "glbParametro|PROPOSTA|") 'Sempre obrigatório

            'Desclassificação de Proponente
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuConcorrencia_FE05", "glbParametro|NORMAL|")

            'Mapa Comparativo de Preços
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuConcorrencia_FE06", "glbParametro|NORMAL|")

            'Classificação de Propostas
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostas", "mnuConcorrencia_FE07", "glbParametro|NORMAL|")

            'Empate Ficto
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Empate Ficto", enuFaseRoteiro.FaseExterna, True, "frmEmpateFictoPL", "mnuConcorrencia_FE20", "glbParametro|Empate Ficto|")

            'Impressão de Ata
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuConcorrencia_FE08")

            'Parecer Técnico
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", "mnuConcorrencia_FE09")

            'Parecer Jurídico
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", "mnuConcorrencia_FE10")

            'Recurso
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuConcorrencia_FE11")

            'Anulação de Processo
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuConcorrencia_FE12")

            'Revogação de Processo
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuConcorrencia_FE13")

            'Suspensão
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.ImpressaoFases, parProcesso, TipoOperacao)

            'Licitação Deserta
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuConcorrencia_FE14", "Me.Caption|Licitação Deserta|")

            'Licitação Frustrada
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuConcorrencia_FE15", "Me.Caption|Licitação Frustrada|")

            'Adjudicação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuConcorrencia_FE16")

            'Homologação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuConcorrencia_FE17")

            'Publicação Homologação
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.ImpressaoFases, parProcesso, TipoOperacao)

            ' UF-specific external entries are appended after the homologation publication under
            ' key FE18. Unlike the suspension and publication helpers just above, this call
            ' receives the caller's parTipoChamada rather than ImpressaoFases.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuConcorrencia_FE18")

            ' Auxiliary-menu header, permission mode only. In this section Manutenção de Prazos
            ' reopens frmProcessoLicitatorio, the opening entry's form, with the extra token
            ' @Manute in its parameter string.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuConcorrencia_MA", 2)
            End If

            ' Every auxiliary entry in this routine passes False as its flag, unlike the internal
            ' and external sections where some entries pass True or a computed value.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuConcorrencia_MA01")

            'Histórico da Licitação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", "mnuConcorrencia_MA10")

            ' UF-specific auxiliary entries get only the base prefix "mnuConcorrencia", without
            ' "_MA", plus a True argument. They land after Histórico and before Anexos.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuConcorrencia", True)

            ' Chooses the Anexos identifiers. In permission mode the parameter string becomes
            ' "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|". Otherwise it carries the process
            ' number and year.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Permission mode does not read parProcesso for these values, so zeros are used.
                intGrupoRoteiro = 0
                ' A zero number matches the zero year set just above for the permission-mode
                ' string.
                lngNrProcesso = 0
            Else
                ' Outside permission mode parProcesso must be set. A Nothing here raises an
                ' exception, which ends the build in the Catch. DtAnoProcesso is stored in a
                ' Short.
                intGrupoRoteiro = parProcesso.DtAnoProcesso
                ' The process number goes into the "nrProcesso|" slot of the Anexos parameter
                ' string.
                lngNrProcesso = parProcesso.NrProcesso
            End If

            'Anexos
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuConcorrencia_MA06", "glbParametro|0|nrProcesso|" & lngNrProcesso & "|dtAnoProcesso|" & intGrupoRoteiro & "|")

            'Evento
            If clsFasesProcessoService.EstadoPossuiEvento() Then
                ' Added only when EstadoPossuiEvento is true. Its parameter string passes Modulo
                ' as 1 followed by empty fields.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuConcorrencia_MA15", "Modulo|" & 1 & "||||")
            End If

            'Consulta Saldo Despesa
            If glbinIntegradoCP <> 0 Then
                ' Added only when glbinIntegradoCP is nonzero. Any nonzero value counts.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuConcorrencia_MA07")
            End If

            'Cópia de Processo
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuConcorrencia_MA09")

            ' <SDS:32050/> Tratamento to BM
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuConcorrencia_MA11")

            'Cancelamento do Processo Licitatório
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao() Then
                ' Added only when clsFasesProcessoService reports that the state supports
                ' cancelling the winner.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuConcorrencia_MA12")
            End If

            '/////////////////////////////////////////////////////////////////
            '///// MANUTENCAO DO PROCESSO
            '/////////////////////////////////////////////////////////////////
            ' SDS:39438 Exibido apenas para RS -- tratamento do chamamento da tela de manutenção do processo 
            If glbUF.Value = "RS" Then
                ' Added only when glbUF.Value is exactly "RS". The comparison is a plain string
                ' match, so case and spacing must match.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuConcorrencia_MA14")
            End If
            '/////////////////////////////////////////////////////////////////
            '* <SDS:26018> - Manutenção do Processo
            '/////////////////////////////////////////////////////////////////
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Prazos", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoLicitatorio", "mnuConcorrencia_MA16", "glbParametro|1|@Manute|")

            '* <sds:33447> Manutenção AUDESP - somente SP
            If glbPrefeitura.UF = enuUF.SaoPaulo Then
                ' This check uses the enumerated glbPrefeitura.UF, while the RS and MG checks
                ' compare glbUF as text.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuConcorrencia_MA17")
            End If


            '* <sds:33876> - Manutenção Demais TCE
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.ImpressaoFases, parProcesso, TipoOperacao)

            '* <sds:37638>
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, TipoOperacao, TipoLei)

            ' Added unconditionally. It follows the PR maintenance phase and the other-TCE helper.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuConcorrencia_MA18")

            ' SDS54244
            If CStr(glbUF) = "MG" Then
                ' Added only when CStr(glbUF) gives "MG". It uses a string conversion rather than
                ' .Value as in the RS check.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuConcorrencia_MA19")
            End If

            'SDS69585
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then
                ' The condition comes entirely from clsFasesProcessoService, even though the
                ' caption names a single state.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuConcorrencia_MA20")
            End If

            ' Budget and extra-account entries close the auxiliary section. Like the suspension
            ' and publication helpers, it is passed ImpressaoFases whatever the caller supplied.
            subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.ImpressaoFases, parProcesso, TipoOperacao)

            '#################################################################################################################################
            '                                                            I M P R E S S Ã O
            '#################################################################################################################################
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Print-section header under key prefix "mnuConcorrencia_FD", added only in
                ' permission mode.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuConcorrencia_FD", 2)
            End If

            ' Print entries put "Impressão" in the form slot and prefix the parameter string with
            ' "cls|<routine>|". The rest of the string is the interactive entry's parameters. For
            ' example, Edital carries "glbParametro|1|" like the opening entry, and the
            ' reservation captions append glbExercicio in parentheses.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD01", "cls|Imprime_ProcessoLicitatorio|" & "glbParametro|1|")
            ' Reuses "glbParametro|41|" from the interactive Documentação Obrigatória entry. Ata,
            ' Adjudicação and Homologação instead add "UtilizaClasse|True|", and Deserta and
            ' Frustrada share one print routine that their glbParametro value tells apart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD02", "cls|Imprime_DocumentosExigidos|" & "glbParametro|41|")

            'Fase Interna - Laudo de Análise Jurídica
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD03", "cls|Imprime_LaudoAnalise|" & "glbParametro|1|")

            'Fase Interna - Aviso de Licitação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD04", "cls|Imprime_ImprimeDocumento|" & "glbParametro|441030|")

            'Fase Interna - Termo de Documentação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD05", "cls|Imprime_RelJuntada|" & "glbParametro|41|")

            'Fase Interna - Reserva
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD06", "cls|Imprime_SolicitacaoDispensaReserva|" & "glbParametro|Solicitacao|")

            'Fase Interna - Reserva
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD07", "cls|Imprime_SolicitacaoDispensaReserva|" & "glbParametro|Dispensa - Processo|")

            'Fase Interna - Termo de Entrega
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD08", "cls|Imprime_ReciboEntrega|" & "glbParametro|1|")


            'Fase Externa - Lista de Presença
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD09", "cls|Imprime_ListaPresenca|" & "glbParametro|NORMAL|")

            'Fase Externa - Ata
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD10", "cls|Imprime_ImprimeAta|" & "UtilizaClasse|True|")

            'Fase Externa - Parecer Técnico
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD11", "cls|Imprime_ParecerTecnico|")

            'Fase Externa - Parecer Modalidade
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD12", "cls|Imprime_ParecerModalidade")

            'Fase Externa - Anulação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD14", "cls|Imprime_Anulacao|")

            'Fase Externa - Revogação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD15", "cls|Imprime_Revogacao|")

            'Fase Externa - Deserta
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD16", "cls|Imprime_Deserta|" & "glbParametro|Licitação Deserta|")

            'Fase Externa - Frustrada
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD17", "cls|Imprime_Deserta|" & "glbParametro|Licitação Frustrada|")

            'Fase Externa - Adjudicação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD18", "cls|Imprime_Adjudicacao|" & "UtilizaClasse|True|")

            'Fase Externa - Homologação
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencia_FD19", "cls|Imprime_Homologacao|" & "UtilizaClasse|True|")

        Catch ex As Exception

            ' Shows the error through ExibeException and returns normally, so the caller gets a
            ' partly built parRoteiro instead of an exception.
            ExibeException(Nothing)

        End Try
    End Sub

End Module

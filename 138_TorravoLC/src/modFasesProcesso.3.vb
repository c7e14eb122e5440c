' Builds the phase entries for a price-registration competitive tender (Concorrência SRP) under
' the 8.666/1993 law by calling CriaDefinicaoFasesInclui over and over on parRoteiro. The entries
' fall into four groups: internal phase, external phase, auxiliary menu and printing. When
' parTipoChamada is PermissoesMenu, it also adds the root and group menu headers and skips reading
' parProcesso's discount flag, number and year. In other call types, those values choose some
' forms and fill the attachments parameters. State-dependent entries hinge on glbUF,
' glbPrefeitura.UF, glbinIntegradoCP and predicates of clsFasesProcessoService, and several helper
' subs share the starting value plngInicio.
Option Strict Off
Option Explicit On

Imports Newtonsoft.Json
Imports [AS].Comum
Imports LC.Resources

Partial Public Module modFasesProcesso


#Region "Menus RP"

#Region "Demais Métodos"

    ''' <summary>
    ''' Monta definição das fases
    ''' </summary>
    ''' <param name="parRoteiro">Parâmetro com a lista dos Roteiros</param>
    ''' <remarks></remarks>
    Public Sub CriaDefinicaoFases_Concorrencia_SRP(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)

        ' One Try covers the whole build, so a failure in any entry call stops every entry that
        ' follows it.
        Try

            '#CONCORRENCIA
            Dim inVigencia As Short
            ' Both values feed only the attachments parameter string further down, where they stay
            ' zero in permission mode.
            Dim inExercicio As Integer

            ' The same starting value, 500, is passed to each helper that adds suspension,
            ' homologation-publication and maintenance entries, so all of them share one base.
            Const plngInicio As Short = 500

            ' Only AdicionaFaseManutencaoProcessoPR receives this constant; the root menu caption
            ' passes the enum member directly instead.
            Const penuLeiLicitacao As enuLeiLicitacao = enuLeiLicitacao.LeiFederal8_666_1993

            ' Always True; it fills the same argument slot for Adjudicação and Homologação that
            ' elsewhere receives the results of ComissaoObrigatoria and
            ' _defineFasePublicacaoObrigatoria.
            Const boPermiteAdjudicaHomolocaProcesso As Boolean = True

            '*********************************************************************************
            ' SRP
            ' --------------------------------------------------------------------------------------------
            ' Fase Interna
            ' --------------------------------------------------------------------------------------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Root header for permission setup, at level 1, whose caption appends the law's
                ' abbreviation from RetornarSiglaLeiLicitacao. Group headers use level 2 and
                ' entries use level 3, and child tags extend the "mnuConcorrencRP_" prefix.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Concorrência SRP" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.LeiFederal8_666_1993), "mnuConcorrencRP_", 1)
            End If
            ' --------------------------------------------------------------------------------------------
            ' Fase Interna
            ' --------------------------------------------------------------------------------------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Group header for the internal phase; items below carry tags starting
                ' "mnuConcorrencRP_FI".
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuConcorrencRP_FI", 2)
            End If

            ' The first entry takes its caption and tag from the repository object rather than
            ' literals. It opens frmProcessoLicitatorio with the pipe-delimited key|value string
            ' "glbParametro|18|", which the "Manutenção de Prazos" entry reuses with "@Manute"
            ' added.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.ConcorrenciaRegistroPrecoLei8666.Caption, enuFaseRoteiro.FaseInterna, True,
                                    "frmProcessoLicitatorio", clsMenuProcessoLicitatorioRepository.ConcorrenciaRegistroPrecoLei8666.Tag, "glbParametro|18|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)
            ' Obrigatoria...
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True,
                                    "frmDocumentosExigidos", "mnuConcorrencRP_FI02", "glbParametro|41|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Parameter strings are pipe-separated key and value pairs ending in a pipe; this one
            ' passes glbParametro as 1, like the delivery receipt below.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False,
                                    "frmLaudoAnalise", "mnuConcorrencRP_FI03", "glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Opens the generic document form, passing both glbParametro and a Me.Caption pair so
            ' the form shows "Aviso de Licitação" as its title.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False,
                                    "frmImprimeDocumento", "mnuConcorrencRP_FI04", "glbParametro|441030|Me.Caption|Aviso de Licitação|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The juntada report form reuses the same glbParametro value, 41, as the
            ' required-documentation entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False,
                                    "frmRelJuntada", "mnuConcorrencRP_FI05", "glbParametro|41|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Whether publication is required is computed at call time by
            ' _defineFasePublicacaoObrigatoria. The TipoTelaPublicacao pair concatenates the enum
            ' value PublicacaoEdital into the string, so the form receives its numeric value as
            ' text.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, _defineFasePublicacaoObrigatoria(),
            "frmPublicacao", "mnuConcorrencRP_FI08", "glbParametro|41|TipoTelaPublicacao|" & enuTipoTelaPublicacao.PublicacaoEdital & "|", True, enuTipoExecucao.AmbienteIntegrado,
            enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Passes glbParametro as 1, the same value as the legal analysis report entry above.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False,
                                    "frmReciboEntrega", "mnuConcorrencRP_FI09", "glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The parameter string is Nothing here, so the form opens with no key and value pairs.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Rateio de Itens entre Órgãos", enuFaseRoteiro.FaseInterna, False, "frmRateioItemOrgao",
                                     "mnuConcorrencRP_FI10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Fim Fase Interna ---------------------------------------

            ' --------------------------------------------------------------------------------------------
            ' Fase Externa
            ' --------------------------------------------------------------------------------------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Group header for the external phase, added only for permission setup; the items
                ' below use the "mnuConcorrencRP_FE" prefix.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuConcorrencRP_FE", 2)
            End If

            ' Whether the committee is required depends on both the call type and the process, so
            ' ComissaoObrigatoria receives parProcesso even in permission mode.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso),
                                    "frmComissaoJulgadora", "mnuConcorrencRP_FE01", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Fase Publicação Edital
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, (glbUF.Value = "PR"),
                                    "frmListaPresenca", "mnuConcorrencRP_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Supplier qualification is always flagged True, unlike the presence list just above,
            ' which is flagged True only when glbUF is "PR".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True,
                                    "frmExtratoHabilitacao", "mnuConcorrencRP_FE03", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Its tag, FE23, is out of numeric sequence; tags identify entries, so their position
            ' in the list comes from the order of calls, not from the number.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Proponentes", enuFaseRoteiro.FaseExterna, False,
                                    "frmManutencaoProponente", "mnuConcorrencRP_FE23", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The helper receives the caller's call type and process and the tag FE30. Called
            ' here, whatever it adds falls between proponent maintenance and the commercial
            ' proposal.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuConcorrencRP_FE30")

            ' The "PROPOSTA" value for glbParametro differs from the "NORMAL" value used by most
            ' external-phase forms.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True,
                                     "frmPropostaComercial", "mnuConcorrencRP_FE04", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Disqualification and the price comparison map below both pass "NORMAL" as
            ' glbParametro.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False,
                                    "frmDesclassificacaoFornecedor", "mnuConcorrencRP_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The comparison map follows the disqualification step in the call order, ahead of
            ' proposal classification.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False,
                                    "frmMapa", "mnuConcorrencRP_FE06", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Picks the classification form. Permission mode, or a nonzero inMaiordescontoTabela,
            ' selects the price-table form; for example, a Fases call with the flag at 0 falls to
            ' the RP form. OrElse keeps parProcesso unread in permission mode.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse parProcesso.inMaiordescontoTabela <> 0 Then
                ' This branch and the next both use tag FE07, so each roteiro gets exactly one
                ' classification entry.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True,
                                         "frmClassificacaoPropostasTabelaPrecos", "mnuConcorrencRP_FE07", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            Else
                ' Variant for a process whose inMaiordescontoTabela is zero.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True,
                                         "frmClassificacaoPropostasRP", "mnuConcorrencRP_FE07", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' The Empate Ficto entry is flagged True, and its glbParametro value is the caption
            ' text itself.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Empate Ficto", enuFaseRoteiro.FaseExterna, True,
                                    "frmEmpateFictoPL", "mnuConcorrencRP_FE22", "glbParametro|Empate Ficto|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Technical and legal opinions take no parameters; their printed forms appear again in
            ' the Impressão group.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False,
                                    "frmParecerTecnico", "mnuConcorrencRP_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' frmParecerModalidade handles the legal opinion; its print entry uses
            ' Imprime_ParecerModalidade.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False,
                                    "frmParecerModalidade", "mnuConcorrencRP_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The administrative appeal entry, like annulment and revocation below, is flagged
            ' False and passes Nothing.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False,
                                    "frmExtratoRecurso", "mnuConcorrencRP_FE11", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Annulment and revocation have matching print entries, FD14 and FD15.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False,
                                    "frmAnulacao", "mnuConcorrencRP_FE12", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Revocation comes before the suspension helper in the call order.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False,
                                    "frmRevogacao", "mnuConcorrencRP_FE13", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The suspension helper receives the fixed Fases call type rather than parTipoChamada,
            ' together with plngInicio.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.Fases, parProcesso, plngInicio)

            ' Deserted and failed tenders share frmDeserta and are told apart only by the
            ' Me.Caption value in the parameter string.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False,
                                    "frmDeserta", "mnuConcorrencRP_FE14", "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Same form as the deserted case, but with caption "Licitação Frustrada" and its own
            ' tag, FE15.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False,
                                     "frmDeserta", "mnuConcorrencRP_FE15", "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The flag comes from the constant, which is always True.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, boPermiteAdjudicaHomolocaProcesso,
                                     "frmAdjudicacao", "mnuConcorrencRP_FE16", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Homologation uses the same constant as adjudication, so both flags change together
            ' if the constant does.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, boPermiteAdjudicaHomolocaProcesso,
                                     "frmHomologacao", "mnuConcorrencRP_FE17", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Homologation publication entries come after homologation in the call order and
            ' receive Fases and plngInicio, like the suspension helper.
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.Fases, parProcesso, plngInicio)

            ' The price registration minute (ata) is flagged True; its tag, FE08, lies outside the
            ' surrounding numeric sequence.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Ata de Registro de Preços", enuFaseRoteiro.FaseExterna, True,
                                    "frmAtaRegistroPreco", "mnuConcorrencRP_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Supplements to the minute are added only when glbUF is "PR".
            If glbUF.Value = "PR" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Complemento da Ata", enuFaseRoteiro.FaseExterna, False,
                                        "frmAtaComplemento", "mnuConcorrencRP_FE18", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                        enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Outside PR, price registration maintenance goes in the external phase. In PR, the
            ' same FE19 tag is added in the auxiliary menu instead, so the state test decides
            ' which placement happens. And evaluates both sides.
            If glbUF.Value <> "PR" And (parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse Not parProcesso.inMaiordescontoTabela) Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Registro de Preços", enuFaseRoteiro.FaseExterna, False,
                                         "frmManutencaoPreco", "mnuConcorrencRP_FE19", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Disqualification of registered prices is added in every case, with glbParametro set
            ' to "NORMAL".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Registro de Preços", enuFaseRoteiro.FaseExterna, False,
                                     "frmDesabilitacaoRegistro", "mnuConcorrencRP_FE20", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The helper receives the call type and tag FE21, so its state-specific external-phase
            ' entries come after the fixed ones.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuConcorrencRP_FE21")

            ' Fase Auxiliar
            ' ----------------------------------------------------------------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Group header for the auxiliary menu; the items below use the
                ' "mnuConcorrencRP_MA" prefix.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuConcorrencRP_MA", 2)
            End If
            ' Fim Fase Auxiliar ---------------------------------------

            ' Composição do Processo
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False,
                                    "frmComposicaodoProcesso", "mnuConcorrencRP_MA01", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Histórico da Licitação
            ' ----------------------------------------------------------------------
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False,
                                    "frmHistoricoPregao", "mnuConcorrencRP_MA10", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' This helper receives only the tag prefix "mnuConcorrencRP" plus a True flag, not a
            ' full tag.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuConcorrencRP", True)

            ' Permission mode has no real process to read, so zero is used for both values.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' With zeros, the attachments string becomes
                ' "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|".
                inVigencia = 0
                ' Resetting it to zero makes the permission-mode attachments entry independent of
                ' any process.
                inExercicio = 0
            Else
                ' The process year, DtAnoProcesso, is stored in inVigencia, which is later written
                ' after the "dtAnoProcesso|" key.
                inVigencia = parProcesso.DtAnoProcesso
                ' The process number goes into inExercicio, which is later written after
                ' "nrProcesso|". For process 12, that yields "nrProcesso|12|".
                inExercicio = parProcesso.NrProcesso
            End If
            ''Anexos
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False,
                                    "frmAnexosLC", "mnuConcorrencRP_MA06", "glbParametro|0|nrProcesso|" & inExercicio & "|dtAnoProcesso|" & inVigencia & "|", True,
                                     enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)


            ' The Evento entry exists only where the service reports that the state has events;
            ' its Modulo pair carries the numeric value of enuModuloEvento.Licitacao.
            If clsFasesProcessoService.EstadoPossuiEvento Then
                ' The string ends with empty pairs ("||||") after the module value.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False,
                                         "frmEvento", "mnuConcorrencRP_MA15", "Modulo|" & enuModuloEvento.Licitacao & "||||", True,
                                         enuTipoExecucao.AmbienteIntegrado,
                                        enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ''Consulta Saldo de Despesa
            If glbinIntegradoCP Then
                ' Balance inquiry is added only when glbinIntegradoCP is set.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False,
                               "frmConsultaDotacao", "mnuConcorrencRP_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                               enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Process copy and the phase exclusion entry below are always added, regardless of
            ' state or call type.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False,
                        "frmCopiaProcesso", "mnuConcorrencRP_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                        enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Phase exclusion is flagged False, like every auxiliary-menu entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False,
                                     "frmExclusaoFases", "mnuConcorrencRP_MA11", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The winner cancellation entry depends on a service predicate about the state.
            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then
                ' Its tag, MA12, is used only in this conditional branch.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False,
                                         "frmCancelamentoVencLicitacao", "mnuConcorrencRP_MA12", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' PR counterpart of the external-phase maintenance entry, reusing tag FE19 under
            ' MenuAuxiliar.
            If glbUF.Value = "PR" And (parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse Not parProcesso.inMaiordescontoTabela) Then
                ' Same form and tag as the non-PR variant; only the phase group differs.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Registro de Preços", enuFaseRoteiro.MenuAuxiliar, False,
                                         "frmManutencaoPreco", "mnuConcorrencRP_FE19", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Process maintenance with tag MA14 is added only when glbUF is "RS".
            If glbUF.Value = "RS" Then
                ' It opens frmManutencaoProcesso with no parameter string.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False,
                                         "frmManutencaoProcesso", "mnuConcorrencRP_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Manutenção de processo
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de Prazos", enuFaseRoteiro.MenuAuxiliar, False,
                                    "frmProcessoLicitatorio", "mnuConcorrencRP_MA17", "glbParametro|18|@Manute|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)


            ' This check reads the state from glbPrefeitura.UF as an enum, while the other checks
            ' compare glbUF as text.
            If glbPrefeitura.UF = enuUF.SaoPaulo Then
                ' The Audesp maintenance entry, MA16, is added only for São Paulo.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp",
                                         "mnuConcorrencRP_MA16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Another helper fed with Fases and plngInicio, called before the PR maintenance
            ' service.
            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.Fases, parProcesso, plngInicio)

            ' The only consumer of penuLeiLicitacao; it also receives plngInicio.
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, plngInicio, penuLeiLicitacao)

            ' The timeline entry is always added, with no parameter string.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False,
                                         "frmLinhaTempo", "mnuConcorrencRP_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The state is converted with CStr rather than read through .Value, and compared with
            ' "MG".
            If CStr(glbUF) = "MG" Then
                ' TCE/MG maintenance, MA19, exists only for MG.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False,
                                         "frmManutencaoProcessoTCEMG", "mnuConcorrencRP_MA19", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                         enuImagensFiltro.OpcionalDesmarcado, 3)
            End If


            ' Added only when the service predicate reports that responsáveis por licitação apply
            ' to the state.
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao() Then
                ' Tag MA21 is numbered after the organ inclusion entry, MA20, which nonetheless
                ' comes later in the call order.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False,
                                          "frmResponsavelLicitacaoTCE", "mnuConcorrencRP_MA21", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                                          enuImagensFiltro.OpcionalDesmarcado, 3)
            End If

            ' Organ inclusion is always added; it is the last auxiliary-menu entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Inclusão de Órgãos", enuFaseRoteiro.MenuAuxiliar, False,
                          "frmAdicionaOrgao", "mnuConcorrencRP_MA20", Nothing, True, enuTipoExecucao.AmbienteIntegrado,
                          enuImagensFiltro.OpcionalDesmarcado, 3)

            '#IMPRESSÃO
            ' ----------------------------------------------------------------------
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Group header for printing; print items use the "mnuConcorrencRP_FD" prefix.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuConcorrencRP_FD", 2)
            End If

            ' Print entries pass "Impressão" in the form slot and name a routine through the
            ' "cls|Imprime_..." pair; the remaining pairs mirror the matching form entry, here
            ' "glbParametro|18|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD01", "cls|Imprime_ProcessoLicitatorio|glbParametro|18|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Obrigatoria...
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|41|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Mirrors the legal analysis report form's glbParametro value, 1.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD03", "cls|Imprime_LaudoAnalise|glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Reuses the generic document parameter value, 441030, without the Me.Caption pair.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|441030|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The juntada print keeps glbParametro 41, like its form entry.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD05", "cls|Imprime_RelJuntada|glbParametro|41|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The delivery receipt print uses tag FD08, so FD06 and FD07 are not used here.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD08", "cls|Imprime_ReciboEntrega|glbParametro|1|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' A print entry for the presence list, added unconditionally, unlike the
            ' external-phase flag, which depends on the state.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD09", "cls|Imprime_ListaPresenca|glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The technical opinion print passes only the routine name.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD11", "cls|Imprime_ParecerTecnico|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The legal opinion print names its routine without further pairs.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD12", "cls|Imprime_ParecerModalidade", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The annulment print also passes only the routine name.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD14", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' The revocation print follows the same pattern as annulment.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD15", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Deserted and failed prints share Imprime_Deserta and are told apart by the caption
            ' text in glbParametro.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD16", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Same routine as the deserted print, with "Licitação Frustrada" as the parameter.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD17", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Adds an "UtilizaClasse|True|" pair after the routine name, as homologation does.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD18", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)

            ' Last entry; homologation printing uses the same UtilizaClasse pair as adjudication.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False,
                                    "Impressão", "mnuConcorrencRP_FD19", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado,
                                    enuImagensFiltro.OpcionalDesmarcado, 3)


        Catch ex As Exception
            ' Any failure is shown through ExibeException and not rethrown, so the caller gets
            ' parRoteiro with only the entries added before the error.
            ExibeException(Nothing)
        End Try

    End Sub

#End Region

#End Region

End Module

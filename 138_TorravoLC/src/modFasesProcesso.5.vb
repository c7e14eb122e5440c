' Builds the phase script for a competitive-bidding asset sale under Lei 8666 by passing entries
' to parRoteiro in a fixed order: internal phase, external phase, auxiliary menu, then printing.
' When parTipoChamada is PermissoesMenu, group header entries from CriaDefinicaoFasesIncluiMenu
' are placed before each section, and the attachment entry gets zero defaults instead of values
' read from parProcesso. Several entries depend on globals (glbUF, glbExercicio, glbinIntegradoCP,
' glbPrefeitura.UF) or on checks in clsFasesProcessoService. Any exception is caught and shown in
' a critical message box, so the routine never throws to its caller.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports LC.Resources
Imports SULibrary

Partial Public Module modFasesProcesso

#Region "Concorrência - Alienação Menu 460 / Proposta Comercial 03"
    ''' <summary>
    ''' The order of the calls below is the order in which entries reach parRoteiro, so moving a
    ''' call moves that entry within its section. parProcesso's fields are read directly only
    ''' outside PermissoesMenu mode, but the object is still passed to the helper routines in every
    ''' mode.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Concorrencia_Alienacao(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)
        Try
            ' This menu code is handed to the suspension, homologation-publication and maintenance
            ' helpers and to the PR maintenance service, so they build entries for this menu
            ' rather than another.
            Const clintMenu As Short = 460
            Dim dtAnoDefault As Short, nrProcessoDefault As Integer
            ' The law constant is used only by AdicionaFaseManutencaoProcessoPR further down; the
            ' caption on the next menu line gets its law acronym from a literal 1 instead.
            Const cllei As Global.[AS].Comum.enuLeiLicitacao = enuLeiLicitacao.Lei8666

            'Menu
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' The top-level menu entry uses level 1 and builds its caption by appending the
                ' acronym returned by the service; the section headers below use level 2 under it.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Concorrência Alienação" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(1), "mnuConcorrencAl_", 1)
            End If
            ' This header must come before the internal-phase entries so that they are grouped
            ' under it in permissions mode.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuConcorrencAl_FI", 2)
            End If
            'Fase Interna
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.AlienacaoBensConcorrenciaLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmEditalAlienacao", clsMenuProcessoLicitatorioRepository.AlienacaoBensConcorrenciaLei8666.Tag, "glbParametro|6|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuConcorrencAl_FI02", "glbParametro|46|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.FaseInterna, False, "frmLaudoAnalise", "mnuConcorrencAl_FI03", "glbParametro|9|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuConcorrencAl_FI04", "glbParametro|448063|Me.Caption|Aviso de Licitação|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuConcorrencAl_FI05", "glbParametro|50|")
            ' The Boolean is True only when glbUF.Value is "RS". The parameter string embeds
            ' TipoTelaPublicacao 0, giving "glbParametro|46|TipoTelaPublicacao|0|".
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, ((glbUF.Value = "RS")), "frmPublicacao", "mnuConcorrencAl_FI08", "glbParametro|46|TipoTelaPublicacao|" & 0 & "|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuConcorrencAl_FI09", "glbParametro|1|")
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuConcorrencAl_FE", 2)
            End If
            'Fase Externa
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuConcorrencAl_FE01")

            ' For exercises up to 2013 the flag is always False. From 2014 on it is True only for
            ' PR. For example, glbExercicio 2014 with glbUF "PR" gives True, while glbExercicio
            ' 2014 with "SP" gives False.
            If (glbExercicio <= 2013) Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, False, "frmListaPresenca", "mnuConcorrencAl_FE02", "glbParametro|NORMAL|")
            Else
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.FaseExterna, ((glbUF.Value = "PR")), "frmListaPresenca", "mnuConcorrencAl_FE02", "glbParametro|NORMAL|")
            End If

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuConcorrencAl_FE03", "glbParametro|NORMAL|")
            ' The qualification entries come from a helper with tag FE30. They sit between
            ' Habilitação and Proposta Comercial in order, even though the tag number is out of
            ' sequence.
            subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuConcorrencAl_FE30")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuConcorrencAl_FE04", "glbParametro|PROPOSTA|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuConcorrencAl_FE05", "glbParametro|NORMAL|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuConcorrencAl_FE06", "glbParametro|Normal|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuConcorrencAl_FE08")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.FaseExterna, False, "frmParecerTecnico", "mnuConcorrencAl_FE09")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseExterna, False, "frmParecerModalidade", "mnuConcorrencAl_FE10")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuConcorrencAl_FE11")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuConcorrencAl_FE12")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuConcorrencAl_FE13")
            ' The helper always receives CriarFases, not parTipoChamada, so it behaves the same
            ' during a permissions build. The homologation-publication and maintenance helpers
            ' below are called the same way.
            subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.CriarFases, parProcesso, clintMenu)
            ' Deserta and Frustrada open the same frmDeserta form. Only the Me.Caption value in
            ' the parameter string tells them apart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuConcorrencAl_FE14", "Me.Caption|Licitação Deserta|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuConcorrencAl_FE15", "Me.Caption|Licitação Frustrada|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuConcorrencAl_FE16")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuConcorrencAl_FE17")
            subAdicionaMenuPublicacaoHomologacao(parRoteiro, enuTipoChamadaRoteiro.CriarFases, parProcesso, clintMenu)
            ' UF-specific external-phase entries are added after homologation, with tag FE18 as
            ' their base.
            CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuConcorrencAl_FE18")

            'Menu Auxiliar
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuConcorrencAl_MA", 2)
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuConcorrencAl_MA01")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", "mnuConcorrencAl_MA10")
            ' UF-specific auxiliary entries are added here, using the bare prefix
            ' "mnuConcorrencAl" and False.
            CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuConcorrencAl", False)

            ' In permissions mode the defaults stay zero, so parProcesso is not dereferenced. The
            ' attachment parameter then reads "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|".
            ' Otherwise the real year and number are used; process 15 gives "nrProcesso|15|".
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                dtAnoDefault = 0
                nrProcessoDefault = 0
            Else
                dtAnoDefault = parProcesso.DtAnoProcesso
                nrProcessoDefault = parProcesso.NrProcesso
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuConcorrencAl_MA06", "glbParametro|0|nrProcesso|" & nrProcessoDefault & "|dtAnoProcesso|" & dtAnoDefault & "|")

            'Inclui evento no menu auxiliar para os estados que possuem evento
            If clsFasesProcessoService.EstadoPossuiEvento() Then
                ' The Evento entry is added only when the service reports the state has events. It
                ' passes Modulo 1 with empty trailing fields.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuConcorrencAl_MA15", "Modulo|" & 1 & "||||")
            End If

            ' The balance-query entry appears only when glbinIntegradoCP is nonzero.
            If glbinIntegradoCP <> 0 Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuConcorrencAl_MA07")
            End If

            If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuConcorrencAl_MA11")
            End If

            If glbUF.Value = "RS" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuConcorrencAl_MA14")
            End If

            ' This check uses the enum glbPrefeitura.UF, not the glbUF string used by the other UF
            ' tests.
            If glbPrefeitura.UF = enuUF.SP Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuConcorrencAl_MA15")
            End If

            subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.CriarFases, parProcesso, clintMenu)

            ' The service decides whether the PR maintenance entry applies, given this menu code
            ' and law.
            clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, clintMenu, cllei)

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuConcorrencAl_MA16")

            If glbUF = "MG" Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuConcorrencAl_MA17")
            End If
            'fase de responsáveis pela licitação, caso haja. Atualmente existe para o Estado de Minas Gerais
            If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao() Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuConcorrencAl_MA18")
            End If

            'Impressão
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Printing entries pass "Impressão" as the form argument and name the printing
                ' class after "cls|". Their glbParametro values match the matching internal-phase
                ' entries, for example 6 for the edital here and on the first internal entry, and
                ' 46 for Documentação Obrigatória in both places.
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuConcorrencAl_FD", 2)
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD01", "cls|Imprime_EditalAlienacao|glbParametro|6|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|46|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Laudo de Análise Jurídica", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD03", "cls|Imprime_LaudoAnalise|glbParametro|9|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Aviso de Licitação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|448063|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD05", "cls|Imprime_RelJuntada|glbParametro|50|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD08", "cls|Imprime_ReciboEntrega|glbParametro|1|")
            ' The attendance-list print entry is added with no exercise or UF condition, unlike
            ' its external-phase counterpart.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Lista de Presença", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD09", "cls|Imprime_ListaPresenca|glbParametro|NORMAL|")

            ' Ata, Adjudicação and Homologação add "UtilizaClasse|True|" after the class name. The
            ' other print entries do not.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD10", "cls|Imprime_ImprimeAta|UtilizaClasse|True|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Técnico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD11", "cls|Imprime_ParecerTecnico|")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD12", "cls|Imprime_ParecerModalidade")

            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD14", "cls|Imprime_Anulacao|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD15", "cls|Imprime_Revogacao|")
            ' Deserta and Frustrada share Imprime_Deserta. The title passed in glbParametro
            ' selects which document is printed.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD16", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD17", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD18", "cls|Imprime_Adjudicacao|UtilizaClasse|True|")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuConcorrencAl_FD19", "cls|Imprime_Homologacao|UtilizaClasse|True|")
        Catch ex As Exception
            ' The error is translated from Err and shown, and the routine then returns normally,
            ' so parRoteiro may hold only the entries added before the failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
#End Region

End Module

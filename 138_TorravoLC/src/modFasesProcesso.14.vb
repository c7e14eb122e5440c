' Fills a roteiro with the phase, auxiliary-menu and print entries for an inexigibility procedure
' under law 8666/93, one CriaDefinicaoFasesInclui call per entry, in four groups tagged FI
' (internal phase), FE (external phase), MA (auxiliary menu) and FD (printing). The same routine
' serves two call types. In PermissoesMenu mode it also adds the group headers and keeps the
' entries that execution mode drops for a credentialing process. Otherwise it filters by
' parCredenciamentoMG and reads the process number and year from parProcesso. Several entries
' depend on global state (the UF in glbUF and glbPrefeitura, glbinIntegradoCP, glbExercicio and
' the clsFasesProcessoService state checks), and shared helpers insert suspension, deliberation,
' maintenance and budget entries between the fixed ones.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports Newtonsoft.Json.Linq

Partial Public Module modFasesProcesso


#Region " InexigibilidadeLei8666 "

  ''' <summary>
  ''' Builds the entries in call order, handing each to parRoteiro through CriaDefinicaoFasesInclui
  ''' or a helper, so moving a call moves its entry relative to its neighbours. With
  ''' parCredenciamentoMG set and a call type other than PermissoesMenu, the justification, reserve,
  ''' qualification, price map, classification and ata entries are skipped. An MG prefeitura with
  ''' credentialing also gets the two MG maintenance entries.
  ''' </summary>
  Public Sub CriaDefinicaoFases_Inexigibilidade(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio, parCredenciamentoMG As Boolean)

    Try


      ' _ano and _nrprocesso are used only to build the Anexos parameter string further down.
      Dim _ano As Short
      Dim _nrprocesso As Integer
      ' _versaoTP and _lei go to AdicionaFaseManutencaoProcessoPR; the helper calls that take a
      ' literal 300 use the same number.
      Dim _versaoTP As Short = 300
      Dim _lei As enuLeiLicitacao = enuLeiLicitacao.Lei_8666_93

      If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        ' Root entry, built only for the permissions menu; its caption appends the sigla returned
        ' by RetornarSiglaLeiLicitacao to "Inexigibilidade". It is passed level 1, while the group
        ' headers below pass 2.
        CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Inexigibilidade" & clsFasesProcessoService.RetornarSiglaLeiLicitacao(enuLeiLicitacao.Lei_8666_93), "mnuInexigibili_", 1)
      End If

      ' Group headers (FI, FE, MA, FD) exist only in permissions mode, where they carry the bare
      ' group tag; leaf tags add a two-digit number to it, e.g. mnuInexigibili_FI plus 02 gives
      ' mnuInexigibili_FI02.
      If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Interna", "mnuInexigibili_FI", 2)
      ' The first internal entry takes its caption and tag from the repository's
      ' InexigibilidadeLei8666 item instead of literals, so changing that item changes this entry.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, clsMenuProcessoLicitatorioRepository.InexigibilidadeLei8666.Caption, enuFaseRoteiro.FaseInterna, True, "frmInexigibilidade", clsMenuProcessoLicitatorioRepository.InexigibilidadeLei8666.Tag, Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      ' Parameter strings are pipe-separated pairs, each key and each value closed by "|":
      ' "glbParametro|30|" is key glbParametro with value 30. Some entries pass Nothing instead of
      ' a string.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.FaseInterna, True, "frmDocumentosExigidos", "mnuInexigibili_FI02", "glbParametro|30|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.FaseInterna, False, "frmParecerJuridico", "mnuInexigibili_FI03", "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Deliberação Superior", enuFaseRoteiro.FaseInterna, False, "frmDeliberacaoSuperior", "mnuInexigibili_FI04", "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' VB Or evaluates both sides, so the block runs in every permissions-mode call and, in
      ' execution mode, only for a non-credentialing process. Credentialing plus Execucao gives
      ' False Or False and skips these four entries; credentialing plus PermissoesMenu gives False
      ' Or True and keeps them.
      If Not parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Extrato da Justificativa", enuFaseRoteiro.FaseInterna, False, "frmImprimeDocumento", "mnuInexigibili_FI05", "glbParametro|330024|Me.Caption|Extrato da Justificativa|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.FaseInterna, False, "frmRelJuntada", "mnuInexigibili_FI06", "glbParametro|30|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        ' Reserva and Dispensa de Reserva open the same form; only the glbParametro value
        ' ("Solicitacao" versus "Dispensa - Processo") and the tag tell them apart.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, True, "frmSolicitacaoDispensaReserva", "mnuInexigibili_FI07", "glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolicitacaoDispensaReserva", "mnuInexigibili_FI08", "glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' The boolean argument here is computed, True only when glbUF.Value is "RS". The
      ' concatenation yields "glbParametro|30|TipoTelaPublicacao|0|".
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Publicação", enuFaseRoteiro.FaseInterna, glbUF.Value = "RS", "frmPublicacao", "mnuInexigibili_FI09", "glbParametro|30|TipoTelaPublicacao|" & 0 & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.FaseInterna, False, "frmReciboEntrega", "mnuInexigibili_FI10", "glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fase Externa", "mnuInexigibili_FE", 2)
      ' The boolean argument comes from ComissaoObrigatoria, which receives both the call type and
      ' the process.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Comissão de Licitação", enuFaseRoteiro.FaseExterna, clsFasesProcessoService.ComissaoObrigatoria(parTipoChamada, parProcesso), "frmComissaoJulgadora", "mnuInexigibili_FE01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Habilitação de Fornecedor", enuFaseRoteiro.FaseExterna, True, "frmExtratoHabilitacao", "mnuInexigibili_FE02", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      If Not parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        ' Qualification entries come from the shared helper under the same credentialing filter,
        ' which gives them the FE30 tag.
        subAdicionaMenuQualificacaoFornecedor(parRoteiro, parTipoChamada, parProcesso, "mnuInexigibili_FE30")
      End If

      ' Proposta Comercial is added exactly once per call, since this condition and the one after
      ' Desclassificação are complements that ignore the call type. Only its position changes:
      ' before Desclassificação for a normal process, after it for credentialing, both with tag
      ' FE03.
      If Not parCredenciamentoMG Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuInexigibili_FE03", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Desclassificação de Fornecedor", enuFaseRoteiro.FaseExterna, False, "frmDesclassificacaoFornecedor", "mnuInexigibili_FE04", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' Credentialing variant of Proposta Comercial, placed after Desclassificação de Fornecedor;
      ' same form, tag and parameters as the earlier one.
      If parCredenciamentoMG Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Proposta Comercial", enuFaseRoteiro.FaseExterna, True, "frmPropostaComercial", "mnuInexigibili_FE03", "glbParametro|PROPOSTA|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' Price map, proposal classification and ata entries follow the same filter as the
      ' internal-phase block.
      If Not parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseExterna, False, "frmMapa", "mnuInexigibili_FE05", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Classificação de Propostas", enuFaseRoteiro.FaseExterna, True, "frmClassificacaoPropostas", "mnuInexigibili_FE06", "glbParametro|NORMAL|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.FaseExterna, False, "frmImprimeAta", "mnuInexigibili_FE07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recurso Administrativo", enuFaseRoteiro.FaseExterna, False, "frmExtratoRecurso", "mnuInexigibili_FE08", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.FaseExterna, False, "frmAnulacao", "mnuInexigibili_FE09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.FaseExterna, False, "frmRevogacao", "mnuInexigibili_FE10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      ' Shared helpers placed between the fixed entries receive enuTipoChamadaRoteiro.Execucao and
      ' the literal 300 rather than parTipoChamada; whatever they add lands at this point in the
      ' sequence.
      subAdicionaMenuSuspensaoProcesso(parRoteiro, enuTipoChamadaRoteiro.Execucao, parProcesso, 300)
      ' Deserta and Frustrada both open frmDeserta; only the Me.Caption value and the tag (FE11
      ' versus FE12) differ.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuInexigibili_FE11", "Me.Caption|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.FaseExterna, False, "frmDeserta", "mnuInexigibili_FE12", "Me.Caption|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.FaseExterna, True, "frmAdjudicacao", "mnuInexigibili_FE13", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.FaseExterna, True, "frmHomologacao", "mnuInexigibili_FE14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      subAdicionaMenuPublicacaoDeliberacao(parRoteiro, enuTipoChamadaRoteiro.Execucao, parProcesso, 300)
      ' The parentheses matter: the entry needs an MG prefeitura and either credentialing or
      ' permissions mode. Outside MG it never appears, even in permissions mode.
      If glbPrefeitura.UF = enuUF.MG And (parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu) Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção da Vigência do Credenciamento", enuFaseRoteiro.FaseExterna, False, "frmManutencaoVigencia", "mnuInexigibili_FE15", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If
      ' UF-specific external-phase entries come from this helper, which is given the FE15 tag.
      CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro, parTipoChamada, "mnuInexigibili_FE15")

      If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuInexigibili_MA", 2)
      ' The auxiliary menu entries below all use enuFaseRoteiro.MenuAuxiliar and pass False as the
      ' boolean argument.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Composição do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmComposicaodoProcesso", "mnuInexigibili_MA01", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Histórico da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmHistoricoPregao", "mnuInexigibili_MA10", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      ' UF-specific auxiliary entries are added by the helper, which gets the bare prefix and
      ' True.
      CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro, parTipoChamada, "mnuInexigibili", True)

      'INICIO

      If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        ' In permissions mode both values are 0 and parProcesso is not read here.
        _ano = 0
        _nrprocesso = 0
      Else
        ' In execution mode the process's own year and number are copied into the locals for the
        ' Anexos parameters.
        _ano = parProcesso.DtAnoProcesso
        _nrprocesso = parProcesso.NrProcesso
      End If

      ' In permissions mode the string becomes "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|";
      ' otherwise it embeds the process's number and year, fixed at the moment the entry is built.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuInexigibili_MA06", "glbParametro|0|nrProcesso|" & _nrprocesso & "|dtAnoProcesso|" & _ano & "|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' The Evento entry depends on the service's state check rather than on a UF comparison in
      ' this routine.
      If clsFasesProcessoService.EstadoPossuiEvento() Then
        ' The concatenation gives "Modulo|1||||": module value 1 followed by empty fields.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Evento", enuFaseRoteiro.MenuAuxiliar, False, "frmEvento", "mnuInexigibili_MA16", "Modulo|" & 1 & "||||", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      'FIM

      If glbinIntegradoCP <> 0 Then CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Consulta Saldo de Despesa", enuFaseRoteiro.MenuAuxiliar, False, "frmConsultaDotacao", "mnuInexigibili_MA07", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cópia de Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaProcesso", "mnuInexigibili_MA09", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exclusão de Fases do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmExclusaoFases", "mnuInexigibili_MA11", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' The winner-cancellation entry is added only when the service's state check returns True.
      If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao() Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Cancelamento do Vencedor da Licitação", enuFaseRoteiro.MenuAuxiliar, False, "frmCancelamentoVencLicitacao", "mnuInexigibili_MA12", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      If glbPrefeitura.UF = enuUF.MG And (parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu) Then
        ' Same MG and credentialing-or-permissions test as the external-phase maintenance entry,
        ' applied to the reference-value maintenance.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Valor de Referência", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoValorReferencia", "mnuInexigibili_MA14", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' The RS test reads glbUF.Value, as for the Publicação entry's boolean argument.
      If glbUF.Value = "RS" Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcesso", "mnuInexigibili_MA15", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' The SP test uses glbPrefeitura.UF compared with the enum, like the MG tests above.
      If glbPrefeitura.UF = enuUF.SP Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção Audesp", enuFaseRoteiro.MenuAuxiliar, False, "frmProcessoAudesp", "mnuInexigibili_MA16", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' The shared maintenance helper also receives Execucao and 300, whatever the call type.
      subAdicionaMenuManutencaoProcessoDemais(parRoteiro, enuTipoChamadaRoteiro.Execucao, parProcesso, 300)
      ' The service receives the locals set at the top, 300 and Lei_8666_93, and adds its entry to
      ' the same roteiro.
      clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, _versaoTP, _lei)

      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuInexigibili_MA17", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' This MG test converts glbUF with CStr and compares it with "MG", unlike the enum
      ' comparisons against glbPrefeitura.UF.
      If CStr(glbUF) = "MG" Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção do Processo - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmManutencaoProcessoTCEMG", "mnuInexigibili_MA18", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' The entry is gated only by the service's state check, not by any UF test in this routine.
      If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao() Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Responsáveis por Licitação - TCE/MG", enuFaseRoteiro.MenuAuxiliar, False, "frmResponsavelLicitacaoTCE", "mnuInexigibili_MA19", Nothing, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' Budget-allocation entries come from the shared helper with Execucao and 300.
      subAdicionaMenuDotacaoOrcamentariaContaExtra(parRoteiro, enuTipoChamadaRoteiro.Execucao, parProcesso, 300)

      ' Print group header, permissions mode only; the print entries after it are added in both
      ' modes subject to their own filters.
      If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuInexigibili_FD", 2)
      ' Print entries pass "Impressão" where the other groups pass a form name, and their
      ' parameter strings start with cls followed by a routine name, e.g.
      ' "cls|Imprime_Inexigibilidade|".
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Edital", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD01", "cls|Imprime_Inexigibilidade|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Documentação Obrigatória", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD02", "cls|Imprime_DocumentosExigidos|glbParametro|30|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Parecer Jurídico", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD03", "cls|Imprime_ParecerJuridico|glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      ' Same credentialing filter as the matching internal-phase block, so the printed and
      ' on-screen justification and reserve entries appear or disappear together.
      If Not parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Extrato da Justificativa", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD04", "cls|Imprime_ImprimeDocumento|glbParametro|330024|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Termo de Documentação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD05", "cls|Imprime_RelJuntada|glbParametro|30|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        ' The caption includes glbExercicio, so its text changes with the current exercise while
        ' the FD06 tag stays fixed.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Reserva de Recurso (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD06", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Dispensa de Reserva (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD07", "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Recibo de Entrega", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD08", "cls|Imprime_ReciboEntrega|glbParametro|3|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")

      If Not parCredenciamentoMG Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
        ' The ata print follows the same filter as the on-screen ata entry and adds
        ' UtilizaClasse|True| after the routine name.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão de Ata", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD09", "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      End If

      ' Anulação, Revogação, Deserta, Frustrada, Adjudicação and Homologação print entries are
      ' added in every call.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Anulação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD11", "cls|Imprime_Anulacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Revogação de Processo", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD12", "cls|Imprime_Revogacao|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      ' Deserta and Frustrada share Imprime_Deserta; the glbParametro value carries the caption
      ' that distinguishes them.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Deserta", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD13", "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Licitação Frustrada", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD14", "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      ' Adjudicação and Homologação, like the ata print, append UtilizaClasse|True| to the routine
      ' name.
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Adjudicação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD15", "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
      CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Homologação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuInexigibili_FD16", "cls|Imprime_Homologacao|UtilizaClasse|True|", True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")


    Catch excp As Exception
      ' A failure in any call ends the build at that point; the calls after it never run and this
      ' routine removes nothing already added. ExibeException is called with Nothing, not with
      ' excp.
      ExibeException(Nothing)
    End Try

  End Sub

#End Region


End Module

' Builds the entries of a procurement process's roteiro (its list of phases and menu options), one
' entry per public Adiciona method call. Each of those methods picks an enuMenuFaseProcesso member
' and hands its description, detailed description, a roteiro group (enuFaseRoteiro), a flag, a tag
' from RetornarTag and an optional parameter string to CriaDefinicaoFasesInclui together with the
' clsListaRoteiro the caller passes in. The class holds no state of its own. It reads only globals
' (glbPrefeitura.UF, glbUF, glbExercicio, glbSistema), so whether a conditional entry is added
' depends on the installation's state and exercise. The same inputs therefore give the same
' entries. The EstadoPossui functions and ComissaoObrigatoria hold the per-state rules that gate
' or flag those entries.
Imports [AS].Comum
Imports [AS].Comum.clsEnumValueUtils
Imports [AS].Comum.modEnuProcessoLC

''' <summary>
''' Shared-only helper class: all its methods are Shared, so callers never need an instance. The
''' enuMenuFaseProcesso enum nested at its end is what every Adiciona method resolves to before
''' building an entry.
''' </summary>
Public Class clsFasesProcessoService

    ''' <summary>
    ''' Builds the tag for an entry by appending a law code and the menu type to a base tag. For
    ''' example, "mnuDocObr" with Lei8666 and tipoProcessoMenu 2 gives "mnuDocObr86662", while the
    ''' same tag and menu type with any other law value give "mnuDocObr141332". The &amp; operator
    ''' turns the Short into its decimal text, so the law text and the number run together with no
    ''' separator.
    ''' </summary>
    Private Shared Function RetornarTag(tag As String, leiLicitacao As enuLeiLicitacao, tipoProcessoMenu As Short) As String

        ' Only Lei8666 is tested here, so any other enuLeiLicitacao value lands in the 14133
        ' branch, not just Lei14133 itself.
        If leiLicitacao = enuLeiLicitacao.Lei8666 Then
            Return tag & "8666" & tipoProcessoMenu
        Else
            Return tag & "14133" & tipoProcessoMenu
        End If

    End Function
    ''' <summary>
    ''' Adds the mandatory-documentation entry to the preparatory group, with the fifth argument set
    ''' to True and the caller's parametros passed through unchanged.
    ''' </summary>
    Public Shared Sub AdicionaFaseDocumentacaoObrigatoria(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.DocumentacaoObrigatoria
        ' The fifth argument is the slot that AdicionaFasePublicacao and AdicionaFaseListaPresenca
        ' fill from their faseObrigatoria parameter. The ninth is the slot that several methods
        ' fill from visivel. Every call in this class ends with
        ' enuImagensFiltro.OpcionalDesmarcado and 3, and leaves the tenth argument empty.
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDocObr", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same shape as the documentation entry, but the fifth argument is False. The two entries
    ''' differ only in enum member, tag base and that flag.
    ''' </summary>
    Public Shared Sub AdicionaFaseLaudoAnaliseJuridica(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.LaudoAnaliseJuridica
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuLauAna", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Takes no parametros, so the eighth argument is left empty and CriaDefinicaoFasesInclui
    ''' applies its own default for it.
    ''' </summary>
    Public Shared Sub AdicionaFaseParecerTecnico(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ParecerTecnico
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuParTec", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The parameter string is fixed here rather than taken from the caller. It is what separates
    ''' this entry from AdicionaFaseDispensaReserva, because both enum members name the same form,
    ''' frmSolicitacaoDispensaReserva.
    ''' </summary>
    Public Shared Sub AdicionaFaseReservaRecurso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ReservaRecurso
        ' This reserve entry passes True as the fifth argument, while the matching dispensa entry
        ' passes False.
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuResRec", leiLicitacao, tipoProcessoMenu), "glbParametro|Solicitacao|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Shares its form with ReservaRecurso. The literal "Dispensa - Processo" parameter and the
    ''' distinct tag base are what tell the two entries apart.
    ''' </summary>
    Public Shared Sub AdicionaFaseDispensaReserva(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.DispensaReserva
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDisRes", leiLicitacao, tipoProcessoMenu), "glbParametro|Dispensa - Processo|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Plain preparatory entry: the fifth argument is False, the caller's parametros are passed on,
    ''' and the ninth argument is True.
    ''' </summary>
    Public Shared Sub AdicionaFaseTermoDocumentacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.TermoDocumentacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuTerDoc", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The only preparatory entry whose fifth argument is computed rather than fixed.
    ''' ComissaoObrigatoria decides it from the call type and the process.
    ''' </summary>
    Public Shared Sub AdicionaFaseComissaoLicitacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, tipoChamada As enuTipoChamadaRoteiro, processo As clsProcessoLicitatorio)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ComissaoLicitacao

        ' ComissaoObrigatoria is evaluated before the entry is built. With a PermissoesMenu call
        ' type it returns False without touching processo, so processo is only read for other call
        ' types.
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, ComissaoObrigatoria(tipoChamada, processo),
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuComiss", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed entry with no parametros. It is built the same way regardless of state or law.
    ''' </summary>
    Public Shared Sub AdicionaFaseRateioItensEntreOrgaos(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.RateioItensEntreOrgaos
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRatIte", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Chooses between two enum members that both describe themselves as "Parecer Jurídico" but
    ''' name different forms. The tag base "mnuParJur" stays the same either way.
    ''' </summary>
    Public Shared Sub AdicionaFaseParecerJuridico(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, codigoTipoProcesso As Short,
                                                  Optional parametros As String = "")

        ' Only a codigoTipoProcesso of exactly 4 selects ParecerJuridicoLicitacao; every other
        ' value, including 0, selects ParecerJuridicoContratacaoDireta.
        Dim faseProcesso As enuMenuFaseProcesso = If(codigoTipoProcesso = 4, enuMenuFaseProcesso.ParecerJuridicoLicitacao, enuMenuFaseProcesso.ParecerJuridicoContratacaoDireta)
        ' The ninth argument is left empty here, unlike most preparatory entries, so the callee's
        ' default applies. An omitted parametros arrives as "".
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuParJur", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub

    ''' <summary>
    ''' ExtratoJustificativa shares its form name, frmImprimeDocumento, with AvisoLicitacao, so the
    ''' parametros supplied by the caller and the tag are what distinguish the two.
    ''' </summary>
    Public Shared Sub AdicionaFaseExtratoJustificativa(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ExtratoJustificativa
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.FasePreparatoria, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuExtJus", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The first of the entries placed in the DivulgacaoEditalLicitacao group. Both the fifth and
    ''' the ninth arguments follow the same pattern as ExtratoJustificativa.
    ''' </summary>
    Public Shared Sub AdicionaFaseAvisoLicitacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.AvisoLicitacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.DivulgacaoEditalLicitacao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuAviLic", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The caller decides through faseObrigatoria whether this publication entry goes in with the
    ''' fifth argument True or False. The group is fixed to DivulgacaoEditalLicitacao.
    ''' </summary>
    Public Shared Sub AdicionaFasePublicacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, faseObrigatoria As Boolean, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.Publicacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.DivulgacaoEditalLicitacao, faseObrigatoria,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuPubPro", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Opens the ApresentacaoProposta group with a fifth argument of True. parametros is optional
    ''' and defaults to "", which is passed on as is.
    ''' </summary>
    Public Shared Sub AdicionaFaseSessaoPublica(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, Optional parametros As String = "")

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.SessaoPublica
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.ApresentacaoProposta, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuSesPub", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed "glbParametro|PREGAO|" parameter string and a ninth argument of False. The same
    ''' literal string is used by RateioPropostaPorLote and Reclassificacao.
    ''' </summary>
    Public Shared Sub AdicionaFaseCredenciamento(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.Credenciamento
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.ApresentacaoProposta, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuCrePre", leiLicitacao, tipoProcessoMenu), "glbParametro|PREGAO|", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Adds nothing unless AdicionaFaseManutencaoProponentesPregao returns True for this call type
    ''' and process. When it returns False the roteiro is left untouched.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProponente(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, tipoChamada As enuTipoChamadaRoteiro, processo As clsProcessoLicitatorio)

        ' The gate receives the same tipoChamada and processo that the caller passed, so any rule
        ' about call types lives in that function, not here.
        If AdicionaFaseManutencaoProponentesPregao(tipoChamada, processo) Then

            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProponente
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.ApresentacaoProposta, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuProMan", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Receipt entry in ApresentacaoProposta. The fifth argument is False, and the caller's
    ''' parametros and a ninth argument of True are passed on.
    ''' </summary>
    Public Shared Sub AdicionaFaseReciboEntrega(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ReciboEntrega
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.ApresentacaoProposta, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRecEnt", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Like AdicionaFasePublicacao, the fifth argument comes from faseObrigatoria, so the same
    ''' method can add the attendance list as required or not per process.
    ''' </summary>
    Public Shared Sub AdicionaFaseListaPresenca(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, faseObrigatoria As Boolean, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ListaPresenca
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.ApresentacaoProposta, faseObrigatoria,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuLisPre", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The commercial-proposal entry is always added with the fifth argument True. visivel, True by
    ''' default, flows into the ninth argument, so a caller can add the entry and still pass False
    ''' there.
    ''' </summary>
    Public Shared Sub AdicionaFasePropostaComercial(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String, Optional visivel As Boolean = True)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.PropostaComercial
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.ApresentacaoProposta, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuProCom", leiLicitacao, tipoProcessoMenu), parametros, visivel, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Picks between two disqualification members that name the same form,
    ''' frmDesclassificacaoFornecedor. The tag base "mnuDesFor" is the same for both.
    ''' </summary>
    Public Shared Sub AdicionaFaseDesclassificaoFornecedor(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, codigoTipoProcesso As Short, codigoTipoModalidade As Short, parametros As String, Optional visivel As Boolean = True)

        ' Uses the non-short-circuit And, so both comparisons run. Only the combination process 4
        ' and modality 8 gives DesclassificacaoFornecedorSessaoPublica; for example, 4 with 7
        ' falls back to DesclassificacaoFornecedor.
        Dim faseProcesso As enuMenuFaseProcesso = If(codigoTipoProcesso = 4 And codigoTipoModalidade = 8, enuMenuFaseProcesso.DesclassificacaoFornecedorSessaoPublica, enuMenuFaseProcesso.DesclassificacaoFornecedor)
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDesFor", leiLicitacao, tipoProcessoMenu), parametros, visivel, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The general price map. The before-lances and after-lances variants below share the form
    ''' frmMapa, so tag base and parameter string keep the three apart.
    ''' </summary>
    Public Shared Sub AdicionaFaseMapaComparativoPreco(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.MapaComparativoPreco
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuMapCom", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed "glbParametro|PregaoA|" string and a ninth argument of False. It differs from the
    ''' after-lances variant only in enum member, tag base and that string.
    ''' </summary>
    Public Shared Sub AdicionaFaseMapaComparativoPrecoAntesLances(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.MapaComparativoPrecoAntesLances
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuMaCoAn", leiLicitacao, tipoProcessoMenu), "glbParametro|PregaoA|", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The HabilitacaoLancesSucessivos, LancesPregao and FaseNegociacao entries all pass an
    ''' explicit "" parameter string, True as the fifth argument and False as the ninth, differing
    ''' only in member and tag.
    ''' </summary>
    Public Shared Sub AdicionaFaseHabilitacaoLancesSucessivos(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.HabilitacaoLancesSucessivos
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuHabLan", leiLicitacao, tipoProcessoMenu), "", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same argument pattern as AdicionaFaseHabilitacaoLancesSucessivos, with its own enum member
    ''' and tag base.
    ''' </summary>
    Public Shared Sub AdicionaFaseLancesPregao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.LancesPregao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuLanPre", leiLicitacao, tipoProcessoMenu), "", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The doubled "Fase" in the method name reflects the enum member FaseNegociacao. The argument
    ''' pattern matches the two entries above.
    ''' </summary>
    Public Shared Sub AdicionaFaseFaseNegociacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.FaseNegociacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuFasNeg", leiLicitacao, tipoProcessoMenu), "", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' ClassificacaoLances names the same form as ClassificacaoProposta
    ''' (frmClassificacaoPropostas). The fixed "glbParametro|LANCESPREGAO|" string and the tag base
    ''' "mnuClaLan" set it apart.
    ''' </summary>
    Public Shared Sub AdicionaFaseClassificacaoLances(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ClassificacaoLances
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuClaLan", leiLicitacao, tipoProcessoMenu), "glbParametro|LANCESPREGAO|", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Mirror of AdicionaFaseMapaComparativoPrecoAntesLances, using "glbParametro|PregaoD|" and tag
    ''' base "mnuMaCoDe".
    ''' </summary>
    Public Shared Sub AdicionaFaseMapaComparativoPrecoDepoisLances(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.MapaComparativoPrecoDepoisLances
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuMaCoDe", leiLicitacao, tipoProcessoMenu), "glbParametro|PregaoD|", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed "glbParametro|PREGAO|" parameter string, with False for both the fifth and ninth
    ''' arguments.
    ''' </summary>
    Public Shared Sub AdicionaFaseRateioPropostaPorLote(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.RateioPropostaPorLote
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRatPro", leiLicitacao, tipoProcessoMenu), "glbParametro|PREGAO|", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Picks one of three classification members that all describe themselves as "Classificação de
    ''' Propostas" but name different forms. All three share tag base "mnuClaPro" and a fifth
    ''' argument of True.
    ''' </summary>
    Public Shared Sub AdicionaFaseClassificacaoProposta(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, registroPreco As Boolean, maiorDescontoTabelaPreco As Boolean, Optional parametros As String = "", Optional visivel As Boolean = True)

        Dim faseProcesso As enuMenuFaseProcesso
        ' maiorDescontoTabelaPreco is checked first, so when both flags are True the result is
        ' ClassificacaoPropostaDescontoTabelaPreco. With both flags False the result is plain
        ' ClassificacaoProposta.
        If maiorDescontoTabelaPreco Then
            faseProcesso = enuMenuFaseProcesso.ClassificacaoPropostaDescontoTabelaPreco
        ElseIf registroPreco Then
            faseProcesso = enuMenuFaseProcesso.ClassificacaoPropostaRegistroPreco
        Else
            faseProcesso = enuMenuFaseProcesso.ClassificacaoProposta
        End If
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuClaPro", leiLicitacao, tipoProcessoMenu), parametros, visivel, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed "glbParametro|Empate Ficto|" string. The fifth argument is False and the ninth is
    ''' True.
    ''' </summary>
    Public Shared Sub AdicionaFaseEmpateFicto(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.EmpateFicto
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Julgamento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuEmpFic", leiLicitacao, tipoProcessoMenu), "glbParametro|Empate Ficto|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The only entry here placed in the Habilitacao group with a fifth argument of True apart from
    ''' the two ChamamentoPublico credenciamento entries. visivel defaults to True and flows into
    ''' the ninth argument.
    ''' </summary>
    Public Shared Sub AdicionaFaseHabilitacaoFornecedor(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String, Optional visivel As Boolean = True)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.HabilitacaoFornecedor
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Habilitacao, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuHabFor", leiLicitacao, tipoProcessoMenu), parametros, visivel, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same selection rule as AdicionaFaseDesclassificaoFornecedor, with capitalised parameter
    ''' names. Only process 4 together with modality 8 gives InabilitacaoFornecedorPregao; any other
    ''' pair gives InabilitacaoFornecedor.
    ''' </summary>
    Public Shared Sub AdicionaFaseInabilitacaoFornecedor(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, CodigoTipoProcesso As Short, CodigoTipoModalidade As Short, parametros As String, Optional visivel As Boolean = True)

        Dim faseProcesso As enuMenuFaseProcesso = If(CodigoTipoProcesso = 4 And CodigoTipoModalidade = 8, enuMenuFaseProcesso.InabilitacaoFornecedorPregao, enuMenuFaseProcesso.InabilitacaoFornecedor)
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Habilitacao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuInaFor", leiLicitacao, tipoProcessoMenu), parametros, visivel, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' registroPreco alone chooses between two members that both describe themselves as
    ''' "Reclassificação". The registro-preço one names frmClassificacaoPropostasRP, the same form
    ''' as ClassificacaoPropostaRegistroPreco.
    ''' </summary>
    Public Shared Sub AdicionaFaseReclassificacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, registroPreco As Boolean)

        Dim faseProcesso As enuMenuFaseProcesso = If(registroPreco, enuMenuFaseProcesso.ReclassificacaoPregaoRegistroPreco, enuMenuFaseProcesso.ReclassificacaoPregao)
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Habilitacao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRecPre", leiLicitacao, tipoProcessoMenu), "glbParametro|PREGAO|", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' First entry of the Recursal group. It has no parametros and a ninth argument of True.
    ''' </summary>
    Public Shared Sub AdicionaFaseRecursoAdministrativo(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.RecursoAdministrativo
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Recursal, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRecAdm", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Adds the suspension entry only when EstadoPossuiSuspensaoProcesso is True, which per that
    ''' function means glbUF equals "SC".
    ''' </summary>
    Public Shared Sub AdicionaFaseSuspensaoProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiSuspensaoProcesso() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.SuspensaoProcesso
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Recursal, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuSusPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' AnulacaoProcesso, RevogacaoProcesso and the two licitação outcome entries below all go in
    ''' the Encerramento group with a fifth argument of False.
    ''' </summary>
    Public Shared Sub AdicionaFaseAnulacaoProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.AnulacaoProcesso
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuAnuPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same argument pattern as AdicionaFaseAnulacaoProcesso, differing only in enum member and tag
    ''' base.
    ''' </summary>
    Public Shared Sub AdicionaFaseRevogacaoProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.RevogacaoProcesso
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRevPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' LicitacaoDeserta and LicitacaoFrustrada share the form frmDeserta. Their "Me.Caption|...|"
    ''' parameter strings carry the differing caption text, and the tags differ too.
    ''' </summary>
    Public Shared Sub AdicionaFaseLicitacaoDeserta(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.LicitacaoDeserta
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuLicDes", leiLicitacao, tipoProcessoMenu), "Me.Caption|Licitação Deserta|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same form as the deserta entry. Only the caption text in the parameter string, the enum
    ''' member and the tag base differ.
    ''' </summary>
    Public Shared Sub AdicionaFaseLicitacaoFrustrada(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.LicitacaoFrustrada
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuLicFru", leiLicitacao, tipoProcessoMenu), "Me.Caption|Licitação Frustrada|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiImpugnacaoEdital, so the entry appears only when glbUF is "RS" or "SC".
    ''' When it does appear it goes in the Encerramento group.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpugnacaoEdital(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiImpugnacaoEdital() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpugnacaoEdital
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Adjudicação, deliberação superior, homologação and ata de registro de preços are the
    ''' Encerramento entries added with the fifth argument True.
    ''' </summary>
    Public Shared Sub AdicionaFaseAdjudicacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.Adjudicacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuAdjPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The only Encerramento entry that passes the caller's parametros through. The fifth and ninth
    ''' arguments are both True.
    ''' </summary>
    Public Shared Sub AdicionaFaseDeliberacaoSuperior(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.DeliberacaoSuperior
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDelSup", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed Encerramento entry with no parametros.
    ''' </summary>
    Public Shared Sub AdicionaFaseHomologacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.Homologacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuHomPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiPublicacaoHomologacao, the same check the homologação publication uses,
    ''' so both publication entries appear together, only when glbUF is "SC".
    ''' </summary>
    Public Shared Sub AdicionaFasePublicacaoDeliberacaoSuperior(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiPublicacaoHomologacao() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.PublicacaoDeliberacaoSuperior
            ' The & operators turn the integers 0 and 8 into text, giving
            ' "glbParametro|43|TipoTelaPublicacao|0|TipoPublicacao|8|". That string is identical
            ' to the one used for PublicacaoHomologacao, and both members name frmPublicacao, so
            ' the tag base is what differs.
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuPubDel", leiLicitacao, tipoProcessoMenu), "glbParametro|43|TipoTelaPublicacao|" & 0 & "|TipoPublicacao|" & 8 & "|", True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Same gate and same parameter string as AdicionaFasePublicacaoDeliberacaoSuperior. Only the
    ''' enum member and the tag base "mnuPubHom" change.
    ''' </summary>
    Public Shared Sub AdicionaFasePublicacaoHomologacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiPublicacaoHomologacao() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.PublicacaoHomologacao
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuPubHom", leiLicitacao, tipoProcessoMenu), "glbParametro|43|TipoTelaPublicacao|" & 0 & "|TipoPublicacao|" & 8 & "|", True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Added unconditionally with the fifth argument True. The complement and maintenance entries
    ''' that follow depend on state.
    ''' </summary>
    Public Shared Sub AdicionaFaseAtaRegistroPreco(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.AtaRegistroPreco
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuAtaSRP", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Adds the ata complement only when glbPrefeitura.UF is enuUF.PR. This is the converse of the
    ''' PR exclusion in AdicionaFaseManutencaoRegistroPreco.
    ''' </summary>
    Public Shared Sub AdicionaFaseComplementoAtaRegistroPreco(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If glbPrefeitura.UF = enuUF.PR Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ComplementoAtaRegistroPreco
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuComAta", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Needs both conditions: a state other than PR, and MaiorDescontoTabelaPreco False. For
    ''' example, an RS process with maior desconto gets no entry, and a PR process never gets one.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoRegistroPreco(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, MaiorDescontoTabelaPreco As Boolean)

        ' AndAlso short-circuits, so for PR the flag is not even examined.
        If glbPrefeitura.UF <> enuUF.PR AndAlso Not MaiorDescontoTabelaPreco Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoRegistroPreco
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManSRP", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Added unconditionally, with no parametros and a ninth argument of True.
    ''' </summary>
    Public Shared Sub AdicionaFaseDesclassificacaoRegistroPreco(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.DesclassificacaoRegistroPreco
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDesSRP", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The tag base "mnuImpAtaGer" is longer than the usual nine characters, which RetornarTag
    ''' accepts, since it only concatenates.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoAtaGeral(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoAtaGeral
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpAtaGer", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' First of the MenuAuxiliar entries. These go in the MenuAuxiliar group and pass False as the
    ''' fifth argument.
    ''' </summary>
    Public Shared Sub AdicionaFaseComposicaoProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ComposicaoProcesso
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuComPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' HistoricoLicitacao and HistoricoPregao both name frmHistoricoPregao but are filed in
    ''' different groups: this one in MenuAuxiliar with a ninth argument of True.
    ''' </summary>
    Public Shared Sub AdicionaFaseHistoricoLicitacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.HistoricoLicitacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuHisLic", leiLicitacao, tipoProcessoMenu), , True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The pregão history goes in Encerramento, not MenuAuxiliar, with an explicit "" parameter
    ''' string and a ninth argument of False.
    ''' </summary>
    Public Shared Sub AdicionaFaseHistoricoPregao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.HistoricoPregao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuHisPre", leiLicitacao, tipoProcessoMenu), "", False, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiRepresentanteLegal, so the entry exists only when glbUF is "RJ".
    ''' </summary>
    Public Shared Sub AdicionaFaseRepresentanteLegal(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiRepresentanteLegal() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.RepresentanteLegal
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuRepLeg", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiDescarteNumeracao, which is true only for "PR".
    ''' </summary>
    Public Shared Sub AdicionaFaseDescarteNumeracao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiDescarteNumeracao() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.DescarteNumeracao
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDesNum", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Gated on glbPrefeitura.UF = enuUF.SC, the enum property, rather than on the glbUF string
    ''' that the EstadoPossui functions read.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProcessoSC(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If glbPrefeitura.UF = enuUF.SC Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProcessoSC
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManProSC", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Attachments entry. The caller's parametros are passed on, and the ninth argument is left to
    ''' the callee's default.
    ''' </summary>
    Public Shared Sub AdicionaFaseAnexo(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.Anexos
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuAnePro", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiEvento, so only an "RS" installation gets the event entry, built with
    ''' the caller's parametros.
    ''' </summary>
    Public Shared Sub AdicionaFaseEvento(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        If EstadoPossuiEvento() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.Evento
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuEvePro", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Adds the balance lookup only when glbSistema reports the integration for the current
    ''' glbExercicio as Integrado. Any other result adds nothing.
    ''' </summary>
    Public Shared Sub AdicionaFaseConsultaSaldoDespesa(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        ' The integration is looked up per exercise, so the same installation can get this entry
        ' in one exercise and not in another.
        If glbSistema.IntegracaoCP(glbExercicio).Integrado Then

            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ConsultaSaldoDespesa
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuSalDep", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Unconditional MenuAuxiliar entry. The eighth and ninth arguments are both left empty.
    ''' </summary>
    Public Shared Sub AdicionaFaseCopiaProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.CopiaProcesso
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuCopPro", leiLicitacao, tipoProcessoMenu), , , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same empty eighth and ninth arguments as AdicionaFaseCopiaProcesso.
    ''' </summary>
    Public Shared Sub AdicionaFaseExclusaoFases(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ExclusaoFases
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuExcFas", leiLicitacao, tipoProcessoMenu), , , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The deadline-maintenance entry is the only one naming frmProcessoLicitatorio. The caller's
    ''' parametros are passed on.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoPrazos(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoPrazos
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManPra", leiLicitacao, tipoProcessoMenu), parametros, , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiCancelamentoVencedorLicitacao, which accepts only "PR".
    ''' </summary>
    Public Shared Sub AdicionaFaseCancelamentoVencedorLicitacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiCancelamentoVencedorLicitacao() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.CancelamentoVencedorLicitacao
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuCanVen", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Gated on enuUF.RS. RS is also one of the four states in
    ''' EstadoPossuiManutencaoProcessoPropria, so an RS roteiro never gets the generic maintenance
    ''' entry as well.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProcessoRS(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If glbPrefeitura.UF = enuUF.RS Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProcessoRS
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManProRS", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Gated on enuUF.SP. SP is not listed in EstadoPossuiManutencaoProcessoPropria, so if both
    ''' this and AdicionaFaseManutencaoProcessoDemaisEstados are called for SP, the roteiro receives
    ''' both maintenance entries.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProcessoSP(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If glbPrefeitura.UF = enuUF.SP Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProcessoSP
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManProSP", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Gated on enuUF.PR. PR is in EstadoPossuiManutencaoProcessoPropria, so it is excluded from
    ''' the generic maintenance entry.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProcessoPR(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If glbPrefeitura.UF = enuUF.PR Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProcessoPR
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManProPR", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Unconditional timeline entry, with the eighth and ninth arguments left empty.
    ''' </summary>
    Public Shared Sub AdicionaFaseLinhaTempo(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.LinhaTempo
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuLinTem", leiLicitacao, tipoProcessoMenu), , , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Gated on enuUF.MG, which EstadoPossuiManutencaoProcessoPropria also lists.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProcessoMG(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If glbPrefeitura.UF = enuUF.MG Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProcessoMG
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManProMG", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Gated by EstadoPossuiResponsavelLicitacao, so only "MG" gets it.
    ''' </summary>
    Public Shared Sub AdicionaFaseResponsavelLicitacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        If EstadoPossuiResponsavelLicitacao() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ResponsavelLicitacao
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuResLic", leiLicitacao, tipoProcessoMenu), , , ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' Unconditional MenuAuxiliar entry for adding organs.
    ''' </summary>
    Public Shared Sub AdicionaFaseInclusaoOrgao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.InclusaoOrgao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuIncOrg", leiLicitacao, tipoProcessoMenu), , , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Unconditional MenuAuxiliar entry, with no parametros and an empty ninth argument.
    ''' </summary>
    Public Shared Sub AdicionaFaseDotacaoOrcamentariaContaExtraOrcamentaria(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.DotacaoOrcamentariaContaExtraOrcamentaria
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuDotOrc", leiLicitacao, tipoProcessoMenu), , , ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The fallback maintenance entry: added only when glbUF is not one of "SC", "RS", "PR" or
    ''' "MG". For example, "RJ" gets it and "SC" does not.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoProcessoDemaisEstados(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        ' The state is checked through the glbUF string here, while the state-specific maintenance
        ' methods check glbPrefeitura.UF. Both must name the same state for the two sides to stay
        ' exclusive.
        If Not EstadoPossuiManutencaoProcessoPropria() Then
            Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ManutencaoProcessoDemaisEstados
            CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.MenuAuxiliar, False,
                                     BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuManPro", leiLicitacao, tipoProcessoMenu), , True, ,
                                     enuImagensFiltro.OpcionalDesmarcado, 3)
        End If

    End Sub
    ''' <summary>
    ''' First of the Impressao group. Every print entry passes a fifth argument of False and a ninth
    ''' of True, and the enum members behind them carry "Impressão" as their second attribute
    ''' string.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoEdital(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoEdital
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpEdi", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Print counterpart of the mandatory-documentation entry, with the caller's parametros passed
    ''' on.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoDocumentacaoObrigatoria(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoDocumentacaoObrigatoria
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpDocObr", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Print counterpart of the legal-analysis report, with parametros taken from the caller.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoLaudoAnaliseJuridica(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoLaudoAnaliseJuridica
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpLauAna", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Print counterpart of the licitação notice, with parametros from the caller.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoAvisoLicitacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoAvisoLicitacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpAviLic", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' A single print entry covers legal opinions. It uses ImpressaoParecerJuridico, without the
    ''' process-type split done by AdicionaFaseParecerJuridico.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoParecerJuridico(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoParecerJuridico
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpParJur", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Print counterpart of the technical opinion. Unlike the non-print version, it takes
    ''' parametros.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoParecerTecnico(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoParecerTecnico
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpParTec", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The tag base is "mnuImpExtjus" with a lower-case j, unlike the "mnuExtJus" base of the
    ''' non-print entry. The tag is built exactly as written.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoExtratoJustificativa(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoExtratoJustificativa
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpExtjus", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Print counterpart of the documentation term, with the caller's parametros.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoTermoDocumentacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoTermoDocumentacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpTerDoc", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The displayed description gets the current exercise appended in parentheses, for example the
    ''' description followed by " (" &amp; glbExercicio &amp; ")". This is the only entry whose
    ''' description is altered here.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoReservaRecurso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoReservaRecurso
        ' The parameter string starts with "cls|Imprime_SolicitacaoDispensaReserva|" and then
        ' repeats the "glbParametro|Solicitacao|" pair of the non-print reserve entry.
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso) & " (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpResRec", leiLicitacao, tipoProcessoMenu), "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Solicitacao|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Shares the "Imprime_SolicitacaoDispensaReserva" prefix with the reserve print entry. The
    ''' trailing "Dispensa - Processo" value keeps the two apart, as in the non-print pair.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoDispensaReserva(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoDispensaReserva
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpDisRes", leiLicitacao, tipoProcessoMenu), "cls|Imprime_SolicitacaoDispensaReserva|glbParametro|Dispensa - Processo|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Print counterpart of the delivery receipt, with the caller's parametros.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoReciboEntrega(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao, parametros As String)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoReciboEntrega
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpRecEnt", leiLicitacao, tipoProcessoMenu), parametros, True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed parameter string pairing "Imprime_ListaPresenca" with "glbParametro|NORMAL|". Unlike
    ''' the non-print attendance entry, it takes no faseObrigatoria.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoListaPresenca(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoListaPresenca
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpLisPre", leiLicitacao, tipoProcessoMenu), "cls|Imprime_ListaPresenca|glbParametro|NORMAL|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' The fixed string adds "UtilizaClasse|True|" after the class name. Adjudicação and
    ''' homologação prints do the same, while anulação and revogação prints give only the class
    ''' pair.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoAta(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoAta
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpAta", leiLicitacao, tipoProcessoMenu), "cls|Imprime_ImprimeAta|UtilizaClasse|True|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Parameter string holds only "cls|Imprime_Anulacao|".
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoAnulacaoProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoAnulacaoProcesso
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpAnuPro", leiLicitacao, tipoProcessoMenu), "cls|Imprime_Anulacao|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Parameter string holds only "cls|Imprime_Revogacao|".
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoRevogacaoProcesso(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoRevogacaoProcesso
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpRevPro", leiLicitacao, tipoProcessoMenu), "cls|Imprime_Revogacao|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Both outcome prints use "Imprime_Deserta". The glbParametro value, "Licitação Deserta" here,
    ''' is what differs, mirroring the Me.Caption text of the non-print entries.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoLicitacaoDeserta(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoLicitacaoDeserta
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpLicDes", leiLicitacao, tipoProcessoMenu), "cls|Imprime_Deserta|glbParametro|Licitação Deserta|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Same "Imprime_Deserta" class as the deserta print, with "Licitação Frustrada" as its
    ''' glbParametro value.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoLicitacaoFrustrada(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoLicitacaoFrustrada
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpLicFru", leiLicitacao, tipoProcessoMenu), "cls|Imprime_Deserta|glbParametro|Licitação Frustrada|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed "cls|Imprime_Adjudicacao|UtilizaClasse|True|" string.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoAdjudicacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoAdjudicacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpAdjPro", leiLicitacao, tipoProcessoMenu), "cls|Imprime_Adjudicacao|UtilizaClasse|True|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Fixed "cls|Imprime_Homologacao|UtilizaClasse|True|" string, the last of the Impressao
    ''' entries.
    ''' </summary>
    Public Shared Sub AdicionaFaseImpressaoHomologacao(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ImpressaoHomologacao
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Impressao, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuImpHomPro", leiLicitacao, tipoProcessoMenu), "cls|Imprime_Homologacao|UtilizaClasse|True|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' ChamamentoPublico supplier entry in the Habilitacao group, with True as both the fifth and
    ''' ninth arguments and a fixed "glbParametro|NORMAL|" string.
    ''' </summary>
    Public Shared Sub AdicionaFaseCredenciamentoDescredenciamentoFornecedor(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ChamamentoPublicoCredenciamentoDescredenciamentoFornecedor
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Habilitacao, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuCreDesFor", leiLicitacao, tipoProcessoMenu), "glbParametro|NORMAL|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Item counterpart of the supplier credenciamento entry, with the same flags and parameter
    ''' string.
    ''' </summary>
    Public Shared Sub AdicionaFaseCredenciamentoDescredenciamentoItem(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ChamamentoPublicoCredenciamentoDescredenciamentoItem
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Habilitacao, True,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuCreDesIte", leiLicitacao, tipoProcessoMenu), "glbParametro|NORMAL|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub
    ''' <summary>
    ''' Also uses "glbParametro|NORMAL|", but it sits in Encerramento with a fifth argument of
    ''' False.
    ''' </summary>
    Public Shared Sub AdicionaFaseManutencaoValorReferencia(roteiro As clsListaRoteiro, tipoProcessoMenu As Short, leiLicitacao As enuLeiLicitacao)

        Dim faseProcesso As enuMenuFaseProcesso = enuMenuFaseProcesso.ChamamentoPublicoManutencaoValorReferencia
        CriaDefinicaoFasesInclui(roteiro, enuTipoRoteiro.FaseProcesso, BuscaDescricao(faseProcesso), enuFaseRoteiro.Encerramento, False,
                                 BuscaDescricaoDetalhada(faseProcesso), RetornarTag("mnuCreManVal", leiLicitacao, tipoProcessoMenu), "glbParametro|NORMAL|", True, ,
                                 enuImagensFiltro.OpcionalDesmarcado, 3)

    End Sub

    ''' <summary>
    ''' Returns a suffix such as " (Lei " plus the description of the law member plus ")" for
    ''' labels. As in RetornarTag, any value other than Lei8666 yields the Lei14133 text.
    ''' </summary>
    Public Shared Function RetornarSiglaLeiLicitacao(leiLicitacao As enuLeiLicitacao) As String

        If leiLicitacao = enuLeiLicitacao.Lei8666 Then
            Return " (Lei " & BuscaDescricao(enuLeiLicitacao.Lei8666) & ")"
        Else
            Return " (Lei " & BuscaDescricao(enuLeiLicitacao.Lei14133) & ")"
        End If

    End Function
    ''' <summary>
    ''' Decides the fifth argument of the ComissaoLicitacao entry. The first check needs only the
    ''' call type; all later checks need glbPrefeitura.UF, and for RS, MG and SC also Processo.
    ''' </summary>
    Public Shared Function ComissaoObrigatoria(pTipoChamada As enuTipoChamadaRoteiro, Processo As clsProcessoLicitatorio) As Boolean

        ' Returning here means that when menu permissions are being built, the commission entry is
        ' never marked with True, and Processo is not read.
        If pTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
            Return False
        End If

        ' States other than RS, MG and SC fall to Case Else and get False without Processo being
        ' examined.
        Select Case glbPrefeitura.UF

            Case enuUF.RS

                ' For RS, Diversos and Licitacao give False, DispensaInexigibilidade depends on
                ' modality and credenciamento type, and any other process type gives True.
                Select Case Processo.cdTipoProcesso

                    Case enuTipoProcesso.Diversos, enuTipoProcesso.Licitacao

                        Return False

                    Case enuTipoProcesso.DispensaInexigibilidade

                        ' A Dispensa modality gives False outright, whatever the credenciamento
                        ' type.
                        If Processo.cdTipoModalidade = enuTipoModalidade.Dispensa Then
                            Return False
                        Else
                            ' Any other modality returns True only when TipoCredenciamento is
                            ' neither Nenhum nor Inexigibilidade. For example, Nenhum gives False,
                            ' and a type outside those two gives True.
                            If (Processo.TipoCredenciamento <> enuTipoCredenciamento.Nenhum AndAlso Processo.TipoCredenciamento <> enuTipoCredenciamento.Inexigibilidade) Then
                                Return True
                            Else
                                Return False
                            End If
                        End If

                    Case Else
                        Return True
                End Select

            Case enuUF.MG

                ' For MG the three listed process types give False and any other type gives True,
                ' with no modality check.
                Select Case Processo.cdTipoProcesso

                    Case enuTipoProcesso.Diversos, enuTipoProcesso.Licitacao, enuTipoProcesso.DispensaInexigibilidade

                        Return False

                    Case Else
                        Return True

                End Select

            Case enuUF.SC

                ' For SC, once glbExercicio reaches the threshold in this comparison, the answer
                ' is False for every process type. Only earlier exercises reach the type check
                ' below.
                If glbExercicio >= 2018 Then
                    Return False
                End If

                ' Same type rule as MG, applied only to SC exercises below the threshold.
                Select Case Processo.cdTipoProcesso

                    Case enuTipoProcesso.Diversos, enuTipoProcesso.Licitacao, enuTipoProcesso.DispensaInexigibilidade

                        Return False

                    Case Else
                        Return True

                End Select

            Case Else

                Return False

        End Select

    End Function
    ''' <summary>
    ''' Each EstadoPossui function builds a fresh List(Of String) and checks whether glbUF is in it.
    ''' The comparison is exact and case-sensitive, so "sc" would not match "SC".
    ''' </summary>
    Public Shared Function EstadoPossuiSuspensaoProcesso() As Boolean
        Return New List(Of String) From {"SC"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' True for "RS" or "SC".
    ''' </summary>
    Public Shared Function EstadoPossuiImpugnacaoEdital() As Boolean
        Return New List(Of String) From {"RS", "SC"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Single-state list: only "SC". Both publication entries (deliberação superior and
    ''' homologação) rely on it.
    ''' </summary>
    Public Shared Function EstadoPossuiPublicacaoHomologacao() As Boolean
        Return New List(Of String) From {"SC"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Only "RJ".
    ''' </summary>
    Public Shared Function EstadoPossuiRepresentanteLegal() As Boolean
        Return New List(Of String) From {"RJ"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Only "PR".
    ''' </summary>
    Public Shared Function EstadoPossuiDescarteNumeracao() As Boolean
        Return New List(Of String) From {"PR"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Only "RS".
    ''' </summary>
    Public Shared Function EstadoPossuiEvento() As Boolean
        Return New List(Of String) From {"RS"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Only "PR".
    ''' </summary>
    Public Shared Function EstadoPossuiCancelamentoVencedorLicitacao() As Boolean
        Return New List(Of String) From {"PR"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Only "MG".
    ''' </summary>
    Public Shared Function EstadoPossuiResponsavelLicitacao() As Boolean
        Return New List(Of String) From {"MG"}.Contains(glbUF)
    End Function
    ''' <summary>
    ''' Lists the states whose maintenance entry is state-specific.
    ''' AdicionaFaseManutencaoProcessoDemaisEstados negates it. SP has its own maintenance method
    ''' but is absent from this list.
    ''' </summary>
    Public Shared Function EstadoPossuiManutencaoProcessoPropria() As Boolean
        Return New List(Of String) From {"SC", "RS", "PR", "MG"}.Contains(glbUF)
    End Function

    ''' <summary>
    ''' Menu phases, numbered contiguously from 0 to 100. Each member carries an EnumValueAttribute
    ''' with a description and a second string. For most members the second string is a form name;
    ''' members 78 to 96 carry "Impressão" and EditalProcesso carries "". Several members share a
    ''' description, such as the three "Classificação de Propostas" members, or share a form, so
    ''' neither string alone identifies a member.
    ''' </summary>
    Public Enum enuMenuFaseProcesso

        <EnumValueAttribute("Documentação Obrigatória", "frmDocumentosExigidos")>
        DocumentacaoObrigatoria = 0

        <EnumValueAttribute("Laudo de Análise Jurídica", "frmLaudoAnalise")>
        LaudoAnaliseJuridica = 1

        <EnumValueAttribute("Parecer Técnico", "frmParecerTecnico")>
        ParecerTecnico = 2

        ''' <summary>
        ''' ReservaRecurso and DispensaReserva both name frmSolicitacaoDispensaReserva. Their
        ''' entries are told apart by the fixed parameter strings their Adiciona methods pass.
        ''' </summary>
        <EnumValueAttribute("Reserva de Recurso", "frmSolicitacaoDispensaReserva")>
        ReservaRecurso = 3

        <EnumValueAttribute("Dispensa de Reserva", "frmSolicitacaoDispensaReserva")>
        DispensaReserva = 4

        <EnumValueAttribute("Termo de Documentação", "frmRelJuntada")>
        TermoDocumentacao = 5

        <EnumValueAttribute("Comissão de Licitação", "frmComissaoJulgadora")>
        ComissaoLicitacao = 6

        <EnumValueAttribute("Rateio de Itens entre Órgãos", "frmRateioItemOrgao")>
        RateioItensEntreOrgaos = 7

        ''' <summary>
        ''' Both parecer members show the text "Parecer Jurídico". Only the form names differ, and
        ''' AdicionaFaseParecerJuridico picks between them by process code.
        ''' </summary>
        <EnumValueAttribute("Parecer Jurídico", "frmParecerJuridico")>
        ParecerJuridicoContratacaoDireta = 8

        <EnumValueAttribute("Parecer Jurídico", "frmParecerModalidade")>
        ParecerJuridicoLicitacao = 9

        <EnumValueAttribute("Extrato da Justificativa", "frmImprimeDocumento")>
        ExtratoJustificativa = 10

        <EnumValueAttribute("Aviso de Licitação", "frmImprimeDocumento")>
        AvisoLicitacao = 11

        <EnumValueAttribute("Publicação", "frmPublicacao")>
        Publicacao = 12

        <EnumValueAttribute("Sessão Pública", "frmPregao")>
        SessaoPublica = 13

        <EnumValueAttribute("Credenciamento", "frmCredenciamento")>
        Credenciamento = 14

        <EnumValueAttribute("Manutenção de Proponentes", "frmManutencaoProponente")>
        ManutencaoProponente = 15

        <EnumValueAttribute("Recibo de Entrega", "frmReciboEntrega")>
        ReciboEntrega = 16

        <EnumValueAttribute("Lista de Presença", "frmListaPresenca")>
        ListaPresenca = 17

        <EnumValueAttribute("Proposta Comercial", "frmPropostaComercial")>
        PropostaComercial = 18

        ''' <summary>
        ''' The four disqualification and inabilitação members (19, 20, 35, 36) all name
        ''' frmDesclassificacaoFornecedor. The Adiciona methods choose the member from process and
        ''' modality codes.
        ''' </summary>
        <EnumValueAttribute("Desclassificação de Fornecedor", "frmDesclassificacaoFornecedor")>
        DesclassificacaoFornecedor = 19

        <EnumValueAttribute("Desclassificação", "frmDesclassificacaoFornecedor")>
        DesclassificacaoFornecedorSessaoPublica = 20

        <EnumValueAttribute("Mapa Comparativo de Preços", "frmMapa")>
        MapaComparativoPreco = 21

        ''' <summary>
        ''' The three price-map members share frmMapa. The before-lances and after-lances variants
        ''' are separated by their parameter strings.
        ''' </summary>
        <EnumValueAttribute("Mapa Comparativo (Antes dos Lances)", "frmMapa")>
        MapaComparativoPrecoAntesLances = 22

        <EnumValueAttribute("Mapa Comparativo (Depois dos Lances)", "frmMapa")>
        MapaComparativoPrecoDepoisLances = 23

        <EnumValueAttribute("Rateio de Proposta por Lote", "frmRateioPropostaLote")>
        RateioPropostaPorLote = 24

        <EnumValueAttribute("Habilitação Lances Sucess.", "frmHabilitaLance")>
        HabilitacaoLancesSucessivos = 25

        <EnumValueAttribute("Lances do Pregão", "frmLancePregao")>
        LancesPregao = 26

        <EnumValueAttribute("Fase de Negociação", "frmFaseNegociacao")>
        FaseNegociacao = 27

        <EnumValueAttribute("Classificação dos Lances", "frmClassificacaoPropostas")>
        ClassificacaoLances = 28

        ''' <summary>
        ''' The three classification members (29 to 31) share a description but not a form.
        ''' AdicionaFaseClassificacaoProposta selects among them with maiorDescontoTabelaPreco
        ''' taking precedence.
        ''' </summary>
        <EnumValueAttribute("Classificação de Propostas", "frmClassificacaoPropostas")>
        ClassificacaoProposta = 29

        <EnumValueAttribute("Classificação de Propostas", "frmClassificacaoPropostasRP")>
        ClassificacaoPropostaRegistroPreco = 30

        <EnumValueAttribute("Classificação de Propostas", "frmClassificacaoPropostasTabelaPrecos")>
        ClassificacaoPropostaDescontoTabelaPreco = 31

        <EnumValueAttribute("Empate Ficto", "frmEmpateFictoPL")>
        EmpateFicto = 32

        <EnumValueAttribute("Habilitação de Fornecedor", "frmExtratoHabilitacao")>
        HabilitacaoFornecedor = 33

        <EnumValueAttribute("Qualificação de Fornecedor", "frmExtratoQualificacao")>
        QualificacaoFornecedor = 34

        <EnumValueAttribute("Inabilitação de Fornecedor", "frmDesclassificacaoFornecedor")>
        InabilitacaoFornecedor = 35

        <EnumValueAttribute("Inabilitação", "frmDesclassificacaoFornecedor")>
        InabilitacaoFornecedorPregao = 36

        ''' <summary>
        ''' The two reclassification members reuse the forms of ClassificacaoProposta and
        ''' ClassificacaoPropostaRegistroPreco respectively.
        ''' </summary>
        <EnumValueAttribute("Reclassificação", "frmClassificacaoPropostas")>
        ReclassificacaoPregao = 37

        <EnumValueAttribute("Reclassificação", "frmClassificacaoPropostasRP")>
        ReclassificacaoPregaoRegistroPreco = 38

        <EnumValueAttribute("Recurso Administrativo", "frmExtratoRecurso")>
        RecursoAdministrativo = 39

        <EnumValueAttribute("Suspensão do Processo", "frmSuspensaoProcesso")>
        SuspensaoProcesso = 40

        <EnumValueAttribute("Anulação de Processo", "frmAnulacao")>
        AnulacaoProcesso = 41

        <EnumValueAttribute("Revogação de Processo", "frmRevogacao")>
        RevogacaoProcesso = 42

        <EnumValueAttribute("Licitação Deserta", "frmDeserta")>
        LicitacaoDeserta = 43

        <EnumValueAttribute("Licitação Frustrada", "frmDeserta")>
        LicitacaoFrustrada = 44

        <EnumValueAttribute("Impugnação ao Edital", "frmImpugnacaoEdital")>
        ImpugnacaoEdital = 45

        <EnumValueAttribute("Adjudicação", "frmAdjudicacao")>
        Adjudicacao = 46

        <EnumValueAttribute("Deliberação Superior", "frmDeliberacaoSuperior")>
        DeliberacaoSuperior = 47

        <EnumValueAttribute("Homologação", "frmHomologacao")>
        Homologacao = 48

        ''' <summary>
        ''' Members 49 and 50 name frmPublicacao, the same form as Publicacao (12).
        ''' </summary>
        <EnumValueAttribute("Publicação da Deliberação Superior", "frmPublicacao")>
        PublicacaoDeliberacaoSuperior = 49

        <EnumValueAttribute("Publicação da Homologação", "frmPublicacao")>
        PublicacaoHomologacao = 50

        <EnumValueAttribute("Ata de Registro de Preços", "frmAtaRegistroPreco")>
        AtaRegistroPreco = 51

        <EnumValueAttribute("Complemento da Ata", "frmAtaComplemento")>
        ComplementoAtaRegistroPreco = 52

        <EnumValueAttribute("Manutenção de Registro de Preços", "frmManutencaoPreco")>
        ManutencaoRegistroPreco = 53

        <EnumValueAttribute("Desclassificação de Registro de Preços", "frmDesabilitacaoRegistro")>
        DesclassificacaoRegistroPreco = 54

        <EnumValueAttribute("Impressão de Ata", "frmImprimeAta")>
        ImpressaoAtaGeral = 55

        <EnumValueAttribute("Composição do Processo", "frmComposicaodoProcesso")>
        ComposicaoProcesso = 56

        <EnumValueAttribute("Histórico da Licitação", "frmHistoricoPregao")>
        HistoricoLicitacao = 57

        <EnumValueAttribute("Histórico do Pregão", "frmHistoricoPregao")>
        HistoricoPregao = 58

        <EnumValueAttribute("Representante Legal", "frmRepLegal")>
        RepresentanteLegal = 59

        <EnumValueAttribute("Descarte de Numeração", "frmDescarte")>
        DescarteNumeracao = 60

        <EnumValueAttribute("Manutenção de dados - E-Sfinge TCE/SC", "frmManutProcSC")>
        ManutencaoProcessoSC = 61

        <EnumValueAttribute("Anexos", "frmAnexosLC")>
        Anexos = 62

        <EnumValueAttribute("Evento", "frmEvento")>
        Evento = 63

        <EnumValueAttribute("Consulta Saldo de Despesa", "frmConsultaDotacao")>
        ConsultaSaldoDespesa = 64

        <EnumValueAttribute("Cópia de Processo", "frmCopiaProcesso")>
        CopiaProcesso = 65

        <EnumValueAttribute("Exclusão de Fases do Processo", "frmExclusaoFases")>
        ExclusaoFases = 66

        <EnumValueAttribute("Manutenção de Prazos", "frmProcessoLicitatorio")>
        ManutencaoPrazos = 67

        <EnumValueAttribute("Cancelamento do Vencedor da Licitação", "frmCancelamentoVencLicitacao")>
        CancelamentoVencedorLicitacao = 68

        ''' <summary>
        ''' RS and PR maintenance members share the description "Manutenção do Processo" but name
        ''' different forms.
        ''' </summary>
        <EnumValueAttribute("Manutenção do Processo", "frmManutencaoProcesso")>
        ManutencaoProcessoRS = 69

        <EnumValueAttribute("Manutenção Audesp", "frmProcessoAudesp")>
        ManutencaoProcessoSP = 70

        <EnumValueAttribute("Manutenção do Processo", "frmManutencaoProcessoPR")>
        ManutencaoProcessoPR = 71

        <EnumValueAttribute("Linha do Tempo", "frmLinhaTempo")>
        LinhaTempo = 72

        <EnumValueAttribute("Manutenção do Processo - TCE/MG", "frmManutencaoProcessoTCEMG")>
        ManutencaoProcessoMG = 73

        <EnumValueAttribute("Responsáveis por Licitação - TCE/MG", "frmResponsavelLicitacaoTCE")>
        ResponsavelLicitacao = 74

        <EnumValueAttribute("Inclusão de Órgãos", "frmAdicionaOrgao")>
        InclusaoOrgao = 75

        <EnumValueAttribute("Dotação Orçamentária/Conta Extraorçamentária", "frmManutencaoDespesaContExtr")>
        DotacaoOrcamentariaContaExtraOrcamentaria = 76

        <EnumValueAttribute("Manutenção de Processo", "frmManutencaoProcessoDemais")>
        ManutencaoProcessoDemaisEstados = 77

        ''' <summary>
        ''' Members from here through ImpressaoHomologacao repeat descriptions of earlier members
        ''' with "Impressão" as the second string, and each is used by one AdicionaFaseImpressao
        ''' method.
        ''' </summary>
        <EnumValueAttribute("Edital", "Impressão")>
        ImpressaoEdital = 78

        <EnumValueAttribute("Documentação Obrigatória", "Impressão")>
        ImpressaoDocumentacaoObrigatoria = 79

        <EnumValueAttribute("Laudo de Análise Jurídica", "Impressão")>
        ImpressaoLaudoAnaliseJuridica = 80

        <EnumValueAttribute("Aviso de Licitação", "Impressão")>
        ImpressaoAvisoLicitacao = 81

        <EnumValueAttribute("Parecer Jurídico", "Impressão")>
        ImpressaoParecerJuridico = 82

        <EnumValueAttribute("Parecer Técnico", "Impressão")>
        ImpressaoParecerTecnico = 83

        <EnumValueAttribute("Extrato da Justificativa", "Impressão")>
        ImpressaoExtratoJustificativa = 84

        <EnumValueAttribute("Termo de Documentação", "Impressão")>
        ImpressaoTermoDocumentacao = 85

        <EnumValueAttribute("Reserva de Recurso", "Impressão")>
        ImpressaoReservaRecurso = 86

        <EnumValueAttribute("Dispensa de Reserva", "Impressão")>
        ImpressaoDispensaReserva = 87

        <EnumValueAttribute("Recibo de Entrega", "Impressão")>
        ImpressaoReciboEntrega = 88

        <EnumValueAttribute("Lista de Presença", "Impressão")>
        ImpressaoListaPresenca = 89

        <EnumValueAttribute("Impressão de Ata", "Impressão")>
        ImpressaoAta = 90

        <EnumValueAttribute("Anulação de Processo", "Impressão")>
        ImpressaoAnulacaoProcesso = 91

        <EnumValueAttribute("Revogação de Processo", "Impressão")>
        ImpressaoRevogacaoProcesso = 92

        <EnumValueAttribute("Licitação Deserta", "Impressão")>
        ImpressaoLicitacaoDeserta = 93

        <EnumValueAttribute("Licitação Frustrada", "Impressão")>
        ImpressaoLicitacaoFrustrada = 94

        <EnumValueAttribute("Adjudicação", "Impressão")>
        ImpressaoAdjudicacao = 95

        <EnumValueAttribute("Homologação", "Impressão")>
        ImpressaoHomologacao = 96

        ''' <summary>
        ''' The three ChamamentoPublico members (97 to 99) are added with the fixed
        ''' "glbParametro|NORMAL|" string by their Adiciona methods.
        ''' </summary>
        <EnumValueAttribute("Credenciamento / Descredenciamento de Fornecedor", "frmCredenciamentoFornecedor")>
        ChamamentoPublicoCredenciamentoDescredenciamentoFornecedor = 97

        <EnumValueAttribute("Credenciamento / Descredenciamento de Itens", "frmCredenciamentoItens")>
        ChamamentoPublicoCredenciamentoDescredenciamentoItem = 98

        <EnumValueAttribute("Manutenção do Valor de Referência", "frmManutencaoValorReferencia")>
        ChamamentoPublicoManutencaoValorReferencia = 99

        ''' <summary>
        ''' EditalProcesso carries an empty second string, unlike the print member ImpressaoEdital,
        ''' which carries "Impressão".
        ''' </summary>
        <EnumValueAttribute("Edital", "")>
        EditalProcesso = 100

    End Enum

End Class

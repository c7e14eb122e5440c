' Builds the ordered route lists (clsListaRoteiro) of process phases that feed menus and the
' permission tree, and answers a few database questions about a process. Each public
' CriaDefinicaoFases_* routine appends clsRoteiro entries through CriaDefinicaoFasesInclui.
' CriaDefinicaoFasesIncluiMenu adds grouping nodes, which these routines add only when the call
' type is PermissoesMenu. Call order is list order, and default keys depend on the list's count at
' insertion. fugRetornaPermissaoMenuRoteiro finds a form's menu tag in glbRoteiro or in a freshly
' built list. Errors are caught inside each routine and shown with supSMsgBox, so callers get a
' partial list or the default result instead of an exception.
#Region "Imports"

Imports System.Windows.Forms

Imports SULibrary
Imports SUControls

Imports Torravo.LC.FaseContratual
Imports Torravo.LC.FaseContrto
Imports VBLibrary
Imports [AS].Comum

#End Region

Partial Public Module modFasesProcesso
#Region "Metodos p/ todos os ambientes"


    ''' <summary>
    ''' Fills the requisition route. In PermissoesMenu mode it adds every entry so the permission
    ''' tree lists all of them; otherwise the need-requisition flag removes the reserve and
    ''' dispensation entries and switches the contracting printout. The year and number are used
    ''' only to build the attachments parameter string.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Requisicao(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parinRequisicaoNecessidade As Boolean, pardtAnoPesquisa As Short, parNrPesquisa As Integer)
        Try
            Dim varinRequisicaoNecessidade As Boolean = parinRequisicaoNecessidade

            ' Menu nodes come before the entries they group, so the list reads level 1
            ' "Requisições", level 2 "Fases", then the level 3 phase items in the order added
            ' below.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Requisições", "mnuRequisicao_", 1)
            End If

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Fases", "mnuRequisicao_FI", 2)
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, clsMenuRequisicaoRepository.Requisicao.Caption, enuFaseRoteiro.FaseInterna, False, "frmPesquisaPreco", clsMenuRequisicaoRepository.Requisicao.Tag, ,, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            ' The two calls differ only in the obligatory flag; the extra trailing arguments in
            ' the first call equal the optional defaults of CriaDefinicaoFasesInclui.
            If funNrserie("03081033037") Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Coleta de Preços", enuFaseRoteiro.FaseInterna, True, "frmColetaPreco", "mnuRequisicao_FI03", , , enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            Else
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Coleta de Preços", enuFaseRoteiro.FaseInterna, False, "frmColetaPreco", "mnuRequisicao_FI03")
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Mapa Comparativo de Preços", enuFaseRoteiro.FaseInterna, False, "frmMapaPesquisaPreco", "mnuRequisicao_FI04")
            ' Or evaluates both sides, which is harmless here. A need requisition built for a
            ' process route skips both reserve forms, but permission mode still adds them so their
            ' menus can be granted.
            If varinRequisicaoNecessidade = False Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' Both reserve entries open the same form; only the pipe-delimited parameter
                ' string and menu tag tell them apart, and they are stored as given.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Reserva de Recurso", enuFaseRoteiro.FaseInterna, False, "frmSolResRecAntecipada", "mnuRequisicao_FI05", "glbParametro|110003|", True)
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Dispensa de Reserva", enuFaseRoteiro.FaseInterna, False, "frmSolResRecAntecipada", "mnuRequisicao_FI06", "glbParametro|6|lblfuncao|ESTORNO|", True)
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, clsMenuRequisicaoRepository.Formalizacao.Caption, enuFaseRoteiro.FaseInterna, False, "frmFormalizacaoPesquisa", clsMenuRequisicaoRepository.Formalizacao.Tag, , , enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Remanejamento de Lotes", enuFaseRoteiro.FaseInterna, False, "frmRemanejaLote", "mnuRequisicao_FI08")
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Liberação da Requisição", enuFaseRoteiro.FaseInterna, False, "frmLiberacaoPesquisa", "mnuRequisicao_FI09")

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Menu Auxiliar", "mnuRequisicao_MA", 2)
            End If

            ' The parameter string embeds the requisition number and year; for number 15 it
            ' contains "|nrRequisicao|15|" followed by "|dtAnoRequisicao|" and the year.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Anexos", enuFaseRoteiro.MenuAuxiliar, False, "frmAnexosLC", "mnuRequisicao_MA01", "glbParametro|1|nrRequisicao|" & CStr(parNrPesquisa) & "|dtAnoRequisicao|" & CStr(pardtAnoPesquisa) & "|", True)
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Cópia de Requisição", enuFaseRoteiro.MenuAuxiliar, False, "frmCopiaRequisicao", "mnuRequisicao_MA02", "", True)

            ' Permission mode adds the "Impressão" node and only the FD01 printout, so FD02 never
            ' appears in the permission tree. Outside that mode the flag chooses FD02 (need
            ' requisition) or FD01, and both entries share the same caption.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impressão", "mnuRequisicao_FD", 2)
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Requisição de Contratação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuRequisicao_FD01", "cls|Imprime_PesquisaPreco|", True)
            Else
                If varinRequisicaoNecessidade = True Then
                    CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Requisição de Contratação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuRequisicao_FD02", "cls|Imprime_ReqNecessidades|", True)
                Else
                    CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Requisição de Contratação", enuFaseRoteiro.Impressao, False, "Impressão", "mnuRequisicao_FD01", "cls|Imprime_PesquisaPreco|", True)
                End If
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Coleta de Preços", enuFaseRoteiro.Impressao, False, "Impressão", "mnuRequisicao_FD03", "cls|Imprime_ColetaPreco|", True)
            ' Same condition as the reserve phases above, so the reserve printouts appear exactly
            ' when their forms do.
            If varinRequisicaoNecessidade = False Or parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                ' The caption includes glbExercicio, so the label reflects the exercise current
                ' when the route is built.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Reserva de Recurso (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuRequisicao_FD04", "cls|Imprime_SolResRecAntecipada|glbParametro|110003|", True)
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Requisicao, "Dispensa de Reserva (" & glbExercicio & ")", enuFaseRoteiro.Impressao, False, "Impressão", "mnuRequisicao_FD05", "cls|Imprime_SolResRecAntecipada|glbParametro|6|", True)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Adds no entries; callers receive the route list unchanged.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Configuracoes(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro)

    End Sub

    ''' <summary>
    ''' Fills the works route. The phase and report entries are added in permission mode or when
    ''' clsFasesProcessoUtils reports a works or engineering-services process. Menu nodes appear
    ''' only in permission mode.
    ''' </summary>
    Public Sub CriaDefinicaoFases_Obra(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parProcesso As clsProcessoLicitatorio)
        Try

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.Obra, "Obra", "mnuPRL-obr", 1)
            End If
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.Obra, "Fases", "mnuPRL-obr_01", 2)
            End If
            ' OrElse short-circuits, so in permission mode the process-type property is not read
            ' at all.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse clsFasesProcessoUtils.EhProcessoDeObrasOuServicosDeEngenharia = True Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Cadastro de Obras", enuFaseRoteiro.FaseInterna, False, "frmCadastroObras", "mnuCadObrasProcesso", , True)
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Responsável pela Obra", enuFaseRoteiro.FaseInterna, False, "frmResponsavelObra", "mnuResponsavelObra")
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Situação da Obra", enuFaseRoteiro.FaseInterna, False, "frmSituacaoExecucaoObra", "mnuSitObra")
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Medição da Obra", enuFaseRoteiro.FaseInterna, False, "frmMedicaoObra", "mnuMedicaoObra")
            End If
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.Obra, "Consultas e Relatórios", "mnuPRL-obr_02", 2)
            End If

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu OrElse clsFasesProcessoUtils.EhProcessoDeObrasOuServicosDeEngenharia = True Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Anexos da Obra", enuFaseRoteiro.ObrasRelatorios, False, "frmAnexosObra", "mnuAnexosObra")
                ' The timeline entry is the only one here with an explicit icon; the others get
                ' the icon derived from their obligatory flag.
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Linha do Tempo da Obra", enuFaseRoteiro.ObrasRelatorios, False, "frmLinhaTempoObras", "mnuLinhaTempoObra", , , , enuImagensFiltro.imgLinhaTempo)
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Relatório de Ficha da Obra", enuFaseRoteiro.ObrasRelatorios, False, "frmRelFichaObras", "mnuRelFichaObras")
            End If

            ' This entry has an empty form name and is added only in permission mode, so a process
            ' route never contains it.
            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.Obra, "Relatório Gerencial de Obras", enuFaseRoteiro.ObrasRelatorios, False, "", "mnuObraGer_Item1")
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Adds state-specific auxiliary entries whose menu tags are parMenu plus a suffix; for parMenu
    ''' "mnuX" the legal representative tag is "mnuX_MA02". The legal representative needs both the
    ''' state flag and parExibirRepresentanteLegal, while the TCE export depends only on the state
    ''' flag. parTipoChamada is not consulted.
    ''' </summary>
    Private Sub CriaDefinicaoFases_MenuAuxiliar_UF(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parMenu As String, parExibirRepresentanteLegal As Boolean)

        If clsFasesProcessoService.EstadoPossuiRepresentanteLegal = True Then
            If parExibirRepresentanteLegal Then
                CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Representante Legal", enuFaseRoteiro.MenuAuxiliar, False, "frmRepLegal", parMenu & "_MA02")
            End If
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Exportação dados TCE", enuFaseRoteiro.MenuAuxiliar, False, "frmExportacaoTCERJ", parMenu & "_MA05")
        End If
      
        ' Checked independently of the legal-representative flag, so a state can get numbering
        ' discard without the other entries.
        If clsFasesProcessoService.EstadoPossuiDescarteNumeracao Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Descarte de Numeração", enuFaseRoteiro.MenuAuxiliar, False, "frmDescarte", parMenu & "_MA03")
        End If

        ' Keyed on the UF of glbPrefeitura rather than a service flag, so only SC gets this
        ' maintenance entry.
        If glbPrefeitura.UF = enuUF.SC Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Manutenção de dados - E-Sfinge TCE/SC", enuFaseRoteiro.MenuAuxiliar, False, "frmManutProcSC", parMenu & "_MA04")
        End If
    End Sub


    ''' <summary>
    ''' Unlike the auxiliary helper, parMenu is used as the tag unchanged, without a suffix.
    ''' </summary>
    Private Sub CriaDefinicaoFases_MenuFaseExterna_UF(parRoteiro As clsListaRoteiro, parTipoChamada As enuTipoChamadaRoteiro, parMenu As String)

        If clsFasesProcessoService.EstadoPossuiImpugnacaoEdital Then
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, "Impugnação ao Edital", enuFaseRoteiro.FaseExterna, False, "frmImpugnacaoEdital", parMenu)
        End If
    End Sub

    ''' <summary>
    ''' Menu nodes carry no form, phase type Menu, Visivel False and the given tree level. Every
    ''' other option keeps its default.
    ''' </summary>
    Private Sub CriaDefinicaoFasesIncluiMenu(parRoteiro As clsListaRoteiro, parTIPO As enuTipoRoteiro, pardsFase As String, parMenu As String, parNivel As Short)
        CriaDefinicaoFasesInclui(parRoteiro, parTIPO, pardsFase, enuFaseRoteiro.Menu, False, vbNullString, parMenu, , False, , , parNivel)
    End Sub

    ''' <summary>
    ''' Builds one clsRoteiro from the arguments and appends it to parRoteiro; the route list is the
    ''' only output. Any exception is shown to the user and the entry is not added, so later calls
    ''' still run.
    ''' </summary>
    Public Sub CriaDefinicaoFasesInclui(parRoteiro As clsListaRoteiro, parTipo As enuTipoRoteiro, pardsFase As String, parFase As enuFaseRoteiro, Optional parObrigatorio As Boolean = False, Optional parFormulario As String = Nothing, Optional parMenu As String = Nothing, Optional parParametros As String = Nothing, Optional parVisivel As Boolean = True, Optional parTipoExecucao As enuTipoExecucao = enuTipoExecucao.AmbienteIntegrado, Optional parIcone As enuImagensFiltro = enuImagensFiltro.OpcionalDesmarcado, Optional parNivel As Short = 3, Optional pardsFaseRoteiro As String = Nothing, Optional parMensagemAbertura As String = Nothing, Optional parKey As String = "")
        Dim ob As New clsRoteiro

        Try
            ' The default key comes from the count before insertion: with four entries already
            ' present the new one is "Key5". A non-empty parKey replaces it, and no duplicate
            ' check is made here.
            ob.Key = "Key" & CStr(parRoteiro.Count + 1)
            If parKey <> String.Empty Then ob.Key = parKey

            ob.Tipo = parTipo
            ob.dsFase = pardsFase
            ob.Fase = parFase
            ' In VB a Nothing string compares equal to String.Empty, so an omitted
            ' pardsFaseRoteiro falls into the Select. Phases not listed there, such as Menu or
            ' ObrasRelatorios, leave dsFaseRoteiro unset.
            If pardsFaseRoteiro <> String.Empty Then
                ob.dsFaseRoteiro = pardsFaseRoteiro
            Else
                Select Case parFase
                    Case enuFaseRoteiro.Autorizacoes : ob.dsFaseRoteiro = "Autorizações"
                    Case enuFaseRoteiro.Certidao : ob.dsFaseRoteiro = "Certidão"
                    Case enuFaseRoteiro.Contrato : ob.dsFaseRoteiro = "Contrato"
                    Case enuFaseRoteiro.FaseExterna : ob.dsFaseRoteiro = "Fase Externa"
                    Case enuFaseRoteiro.FaseInterna
                        ' Internal-phase entries of a requisition are grouped as "Fases", matching
                        ' the "Fases" menu node of the requisition route; every other route type
                        ' uses "Fase Interna".
                        If parTipo = enuTipoRoteiro.Requisicao Then
                            ob.dsFaseRoteiro = "Fases"
                        Else
                            ob.dsFaseRoteiro = "Fase Interna"
                        End If
                    Case enuFaseRoteiro.Impressao : ob.dsFaseRoteiro = "Impressão"
                    Case enuFaseRoteiro.MenuAuxiliar : ob.dsFaseRoteiro = "Menu Auxiliar"
                    Case enuFaseRoteiro.Painel : ob.dsFaseRoteiro = "Painel"
                    Case enuFaseRoteiro.PedidoEmpenho : ob.dsFaseRoteiro = "Pedido de Empenho"
                    Case enuFaseRoteiro.ReservaRecurso : ob.dsFaseRoteiro = "Reserva de Recurso"
                    Case enuFaseRoteiro.SuspensaoCancelamento : ob.dsFaseRoteiro = "Suspensão e Cancelamento"
                    Case enuFaseRoteiro.FasePreparatoria : ob.dsFaseRoteiro = "Fase Preparatória"
                    Case enuFaseRoteiro.DivulgacaoEditalLicitacao : ob.dsFaseRoteiro = "Divulgação Edital de Licitação"
                    Case enuFaseRoteiro.ApresentacaoProposta : ob.dsFaseRoteiro = "Apresentação de Propostas"
                    Case enuFaseRoteiro.Julgamento : ob.dsFaseRoteiro = "Julgamento"
                    Case enuFaseRoteiro.Habilitacao : ob.dsFaseRoteiro = "Habilitação"
                    Case enuFaseRoteiro.Recursal : ob.dsFaseRoteiro = "Recursal"
                    Case enuFaseRoteiro.Encerramento : ob.dsFaseRoteiro = "Encerramento"
                End Select
            End If
            ob.Obrigatorio = parObrigatorio
            ob.Visivel = parVisivel
            ob.Formulario = parFormulario
            ob.Menu = parMenu
            ob.Parametros = parParametros
            ob.TipoExecucao = parTipoExecucao
            ' An icon ranked above Opcional in the enumeration is kept as given. Otherwise the
            ' icon follows the obligatory flag: Obrigatorio when set, OpcionalDesmarcado when not.
            ob.Icone = If(parIcone > enuImagensFiltro.Opcional, parIcone, If(parObrigatorio, enuImagensFiltro.Obrigatorio, enuImagensFiltro.OpcionalDesmarcado))
            ob.Nivel = parNivel
            ob.hWnd = 0
            ob.MensagemAbertura = parMensagemAbertura

            ' Only these six form names get the suffix ", LC.Comum" in Assembly, in the ",
            ' AssemblyName" shape of an assembly-qualified type name. Other forms leave Assembly
            ' untouched, and a Nothing form matches none of the cases.
            Select Case parFormulario
                Case "frmSolicitacaoDispensaReserva"

                    ob.Assembly = ", LC.Comum"

                Case "frmLinhaTempo"

                    ob.Assembly = ", LC.Comum"

                Case "frmProcessoAudesp"

                    ob.Assembly = ", LC.Comum"

                Case "frmRateioItemOrgao"

                    ob.Assembly = ", LC.Comum"

                Case "frmExecucaoAudesp"

                    ob.Assembly = ", LC.Comum"

                Case "frmAnexosLC"

                    ob.Assembly = ", LC.Comum"

            End Select

            ' The entry is appended only after every field is set, so a failure above never leaves
            ' a half-filled entry in the list.
            parRoteiro.Add(ob)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when DocumentosExigidos has at least one row for the process year, number and
    ''' type with tpHabilitacao 3. Only the first row's existence matters.
    ''' </summary>
    Public Function funExigeDocumentosTecnicos(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Boolean
        Dim boolResult As Boolean = False

        Dim rs As DAORecordset

        ' Here a False return from supCreateRecordset is the path that reads the recordset; any
        ' other outcome leaves the result False and touches no recordset.
        If Not supCreateRecordset("SELECT dtAnoProcesso" &
                                  "  FROM DocumentosExigidos " &
                                  " WHERE dtAnoProcesso = " & CStr(pardtAnoProcesso) &
                                  "   AND nrProcesso = " & CStr(parNrProcesso) &
                                  "   AND cdTipoProcesso = " & CStr(parcdTipoProcesso) &
                                  "   AND tpHabilitacao = 3", 0, glbDatabase, glbDataBaseODBC, , glbPlataforma, rs) Then
            If Not rs.EOF Then
                boolResult = True
            End If

            rs.Close()
        End If

        funExigeDocumentosTecnicos = boolResult
    End Function

    ''' <summary>
    ''' Returns the Menu tag of the first route entry whose Formulario equals parFormulario. The
    ''' result is Nothing when no entry matches or an error occurs.
    ''' </summary>
    Public Function fugRetornaPermissaoMenuRoteiro(parProcesso As clsProcessoLicitatorio, parFormulario As String, Optional parCarregarRoteiro As Boolean = False) As String

        fugRetornaPermissaoMenuRoteiro = Nothing

        Try
            Dim varRoteiro As clsListaRoteiro
            ' With parCarregarRoteiro set, a new process route is built for this process through
            ' sugCriaDefinicaoFases. Otherwise the shared glbRoteiro is searched as it stands, so
            ' its contents decide the answer.
            If parCarregarRoteiro Then

                varRoteiro = New clsListaRoteiro
                varRoteiro.TipoObjeto = enuTipoObjetoRoteiro.Processo
                varRoteiro.DtAno = parProcesso.DtAnoProcesso
                varRoteiro.Numero = parProcesso.NrProcesso

                sugCriaDefinicaoFases(varRoteiro, parProcesso)
            Else
                varRoteiro = glbRoteiro
            End If

            Dim objRoteiro As clsRoteiro
            objRoteiro = varRoteiro.Find(Function(o) o.Formulario = parFormulario)

            If Not objRoteiro Is Nothing Then
                fugRetornaPermissaoMenuRoteiro = objRoteiro.Menu
            End If

            ' This only drops the local reference; when it pointed at glbRoteiro, the global list
            ' is left intact.
            varRoteiro = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when any suspension row is linked, through the four-part instrument key, to a
    ''' contract-type instrument of this process.
    ''' </summary>
    Private Function funSuspensaoContratoAntigo(parProcesso As clsProcessoLicitatorio) As Boolean

        funSuspensaoContratoAntigo = False

        Try
            Dim vRst As VBLibrary.DAORecordset

            ' For supConsultaSQL a False return is the failure path, the opposite of the
            ' supCreateRecordset test in funExigeDocumentosTecnicos. A failed query exits with the
            ' preset False and no recordset to close.
            If Not supConsultaSQL("SELECT TOP 1 S.dtAnoProcesso" &
                  "  FROM Suspensao S" &
                  " INNER JOIN InstrumentoContratual IC" &
                  "    ON IC.dtAnoInstrumentoContratual = S.dtAnoInstrumentoContratual" &
                  "   AND IC.nrInstrumentoContratual = S.nrInstrumentoContratual" &
                  "   AND IC.tpInstrumentoContratual = S.tpInstrumentoContratual" &
                  "   AND IC.cdUnidadeGestora = S.cdUnidadeGestora" &
                  " WHERE IC.dtAnoProcesso = " & CStr(parProcesso.DtAnoProcesso) &
                  "   AND IC.cdTipoProcesso = " & CStr(parProcesso.cdTipoProcesso) &
                  "   AND IC.nrProcesso = " & CStr(parProcesso.NrProcesso) &
                  "   AND IC.tpInstrumentoContratual = " & CStr(enuTipoInstrumentoContratual.Contrato), enuTipoConsultaSQL.Retorno, glbDataBaseODBC, vRst) Then

                Exit Function
            End If

            funSuspensaoContratoAntigo = Not vRst.EOF

            vRst.Close()
            vRst = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the process has a contract adjustment with no matching value-type
    ''' amendment. An amendment matches when it is on the same instrument and its date equals the
    ''' adjustment's expedition date.
    ''' </summary>
    Private Function funReajusteContratoPRAntigo(parProcesso As clsProcessoLicitatorio) As Boolean
        funReajusteContratoPRAntigo = False

        Try
            Dim rs As VBLibrary.DAORecordset

            ' The NOT EXISTS filters out adjustments already covered by a value-type amendment.
            ' Example: an adjustment dated the same day as such an amendment on its contract is
            ' skipped, while one dated a day later is counted.
            If Not supConsultaSQL(
       "SELECT TOP 1 R.dtAnoInstrumentoContratual" &
      "  FROM Reajuste R" &
      " INNER JOIN InstrumentoContratual IC" &
      "    ON IC.dtAnoInstrumentoContratual = R.dtAnoInstrumentoContratual" &
      "   AND IC.nrInstrumentoContratual = R.nrInstrumentoContratual" &
      "   AND IC.cdUnidadeGestora = R.cdUnidadeGestora" &
      "   AND IC.tpInstrumentoContratual = R.tpInstrumentoContratual" &
      " WHERE R.tpInstrumentoContratual = " & CStr(enuTipoInstrumentoContratual.Contrato) &
      "   AND IC.dtAnoProcesso = " & CStr(parProcesso.DtAnoProcesso) &
      "   AND IC.cdTipoProcesso = " & CStr(parProcesso.cdTipoProcesso) &
      "   AND IC.nrProcesso = " & CStr(parProcesso.NrProcesso) &
      "   AND NOT EXISTS(SELECT TOP 1 T.dtTermoAditivo" &
      "                    FROM TermoAditivo T" &
      "                   INNER JOIN TERMOADITIVOxTIPOADITIVO TP" &
      "                      ON TP.dtAnoInstrumentoContratual = T.dtAnoInstrumentoContratual" &
      "                     AND TP.nrInstrumentoContratual = T.nrInstrumentoContratual" &
      "                     AND TP.nrTermoAditivo = T.nrTermoAditivo" &
      "                     AND TP.cdTermoAditivoTCE = " & CStr(enuTipoAditivoTCEPR.VALOR) &
      "                   WHERE T.dtAnoInstrumentoContratual = R.dtAnoInstrumentoContratual" &
      "                     AND T.nrInstrumentoContratual = R.nrInstrumentoContratual" &
      "                     AND T.cdUnidadeGestora = R.cdUnidadeGestora" &
      "                     AND T.dtTermoAditivo = R.dtExpedicao)",
                enuTipoConsultaSQL.Retorno, glbDataBaseODBC, rs) Then

                ' A failed query exits with the preset False, so callers cannot tell a failure
                ' from "none found" except by the message shown.
                Exit Function
            End If

            funReajusteContratoPRAntigo = Not rs.EOF

            rs.Close()
            rs = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

#End Region
End Module

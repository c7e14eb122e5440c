' Builds the list of TCE/SC eSfinge events returned for a query, and provides small helpers for
' selection checks, deadlines and transmission return JSON. RetornaListaAssuntos validates the
' filter, opens a progress form, and dispatches on the subject code. It calls either one
' RetornaListaEvento* function or RetornaListaTodosEventos, which calls a group of them chosen by
' the TCE module. Each of those creates its DAO, advances the progress bar by one step through
' AtualizaStatus, and passes the DAO's Evento list through ConverteListaRepositoryToViewModel,
' which also converts each event's history. The single progress form is handed down to every step,
' so the total set by DefinirTamanhoProgressBar is counted against the steps these functions add.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dominio.EsfingeClassesTransmissao
Imports Newtonsoft.Json
Imports Torravo.CP

Public Module FuncoesESfinge
    ''' <summary>Retorna a lista de assuntos que serão enviados de acordo com a consulta realizada.</summary>
    Public Function RetornaListaAssuntos(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As ListaAssuntosConsultados

        ' The accumulated result; the early exit below returns it while it is still empty.
        Dim ListaEsfinge As New ListaAssuntosConsultados

        ' Validation runs before the progress form opens, so an invalid filter is reported without
        ' showing the form.
        ValidaFiltro(filtros)

        ' The form is disposed at End Using, including on the early Return below, and always
        ' before the final sort.
        Using progress As New [AS].Comum.frmASGenericProgress("Consultando Assuntos... Aguarde.", True, True)

            DefinirTamanhoProgressBar(progress, filtros)

            ' For the SIOF module, an informed EventoDOC secondary filter means nothing is
            ' queried: the empty list is returned without sorting.
            If filtros.ModuloTCE = ESfingeConstantes.ModuloPrestacaoContasTCE.MunicipalSIOF AndAlso filtroSecundarios.ExisteFiltroInformado(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.EventoDOC) Then
                Return ListaEsfinge
            End If

            ' Exactly one branch runs, and each appends the view models for its subject.
            ' PlanoContas and FimTCE have empty branches, and any code not listed also matches
            ' nothing, so the list stays empty for them.
            Select Case filtros.CodigoAssunto
                Case ESfingeConstantes.enuAssuntoTCE.AlteracoesOrcamentarias
                    ListaEsfinge.AddRange(RetornaListaEventoAlteracaoOrcamentaria(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.Empenho
                    ListaEsfinge.AddRange(RetornaListaEventoEmpenho(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.EstornoEmpenho
                    ListaEsfinge.AddRange(RetornaListaEventoEstornoEmpenho(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.Liquidacao
                    ListaEsfinge.AddRange(RetornaListaEventoLiquidacao(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.EstornoLiquidacao
                    ListaEsfinge.AddRange(RetornaListaEventoEstornoLiquidacao(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.SubEmpenho
                    ListaEsfinge.AddRange(RetornaListaEventoSubEmpenho(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.EstornoSubEmpenho
                    ListaEsfinge.AddRange(RetornaListaEventoEstornoSubEmpenho(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.PagamentoEmpenho
                    ListaEsfinge.AddRange(RetornaListaEventoPagamentoEmpenho(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.EstornoPagamento
                    ListaEsfinge.AddRange(RetornaListaEventoEstornoPagamentoEmpenho(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.PlanoPlurianual
                    ListaEsfinge.AddRange(RetornaListaEventoPlanoPlurianual(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.LDOLeiDiretrizesOrcamentarias
                    ListaEsfinge.AddRange(RetornaListaEventoLDOLeiDiretrizesOrcamentarias(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.LOALeiOrcamentariaAnual
                    ListaEsfinge.AddRange(RetornaListaEventoLOALeiOrcamentariaAnual(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.AlteracoesDoPlanoPlurianualPPA
                    ListaEsfinge.AddRange(RetornaListaEventoAlteracaoPPAPlanoPlurianual(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.MetaFisicaRealizada
                    ListaEsfinge.AddRange(RetornaListaEventoMetaFisicaRealizada(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.GestaoFiscal
                    ListaEsfinge.AddRange(RetornaListaEventoGestaoFiscal(filtros, filtroSecundarios, progress))
                Case ESfingeConstantes.enuAssuntoTCE.LancamentoMunicPeriodico
                    ' This subject's DAO takes only the main filter; the secondary filter is not
                    ' passed on.
                    ListaEsfinge.AddRange(RetornaListaEventoRegistrosContabeisMuniciapais(filtros, progress))
                Case ESfingeConstantes.enuAssuntoTCE.PlanoContas   'NÂO EXISTE EVENTO CADASTRADO PARA ESSE ASSUNTO NO TCE/SC
                Case ESfingeConstantes.enuAssuntoTCE.FimTCE
                Case ESfingeConstantes.enuAssuntoTCE.Todos
                    ListaEsfinge.AddRange(RetornaListaTodosEventos(filtros, filtroSecundarios, progress))
            End Select

        End Using

        ' Sorting happens once over the combined list, so the final order does not depend on the
        ' order in which subjects were queried.
        ListaEsfinge.AplicaOrdenacaoConsulta()

        Return ListaEsfinge

    End Function

    Private Sub DefinirTamanhoProgressBar(progress As [AS].Comum.frmASGenericProgress, filtros As FiltroEsfinge)

        progress.SetTotalProgress(If(filtros.CodigoAssunto <> ESfingeConstantes.enuAssuntoTCE.Todos, 1, 10))

    End Sub

    ''' <summary>Busca a lista com os eventos dos alteração orçamentária para o TCE/SC.</summary>
    Private Function RetornaListaEventoAlteracaoOrcamentaria(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        ' Same pattern as every RetornaListaEvento* function: create the subject's DAO, advance
        ' the progress bar, then convert the DAO's Evento list into view models with pending items
        ' pre-selected.
        Dim consultaDAO As New ConsultaAlteracaoOrcamentariaDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.AlteracoesOrcamentarias)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos do plano plurianual para o TCE/SC.</summary>
    Private Function RetornaListaEventoPlanoPlurianual(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaPlanoPlurianualDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.PlanoPlurianual)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos do Empenho para o TCE/SC.</summary>
    Private Function RetornaListaEventoEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaEmpenhoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.Empenho)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos do Estorno de Empenho para o TCE/SC.</summary>
    Private Function RetornaListaEventoEstornoEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaEstornoEmpenhoDAO
        ' AtualizaStatus ignores its subject argument and only increments the bar, so the value
        ' passed here has no effect on the display.
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.Empenho)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de liquidação para o TCE/SC.</summary>
    Private Function RetornaListaEventoLiquidacao(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaLiquidacaoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.Liquidacao)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos do Estorno de Liquidação para o TCE/SC.</summary>
    Private Function RetornaListaEventoEstornoLiquidacao(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaEstornoLiquidacaoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.EstornoLiquidacao)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de SubEmpenho para o TCE/SC.</summary>
    Private Function RetornaListaEventoSubEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaSubEmpenhoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.SubEmpenho)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de Estorno de SubEmpenho para o TCE/SC.</summary>
    Private Function RetornaListaEventoEstornoSubEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaEstornoSubEmpenhoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.EstornoSubEmpenho)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de Pagamento para o TCE/SC.</summary>
    Private Function RetornaListaEventoPagamentoEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaPagamentoEmpenhoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.PagamentoEmpenho)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de Estorno de Pagamento para o TCE/SC.</summary>
    Private Function RetornaListaEventoEstornoPagamentoEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaEstornoPagamentoEmpenhoDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.EstornoPagamento)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos das Leis da LDO para o TCE/SC.</summary>
    Private Function RetornaListaEventoLDOLeiDiretrizesOrcamentarias(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaLDOLeiDiretrizesOrcamentariasDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.LDOLeiDiretrizesOrcamentarias)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos das Leis da LOA para o TCE/SC.</summary>
    Private Function RetornaListaEventoLOALeiOrcamentariaAnual(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaLOALeiOrcamentariaAnualDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.LOALeiOrcamentariaAnual)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de Alteração do Plano Plurianual para o TCE/SC.</summary>
    Private Function RetornaListaEventoAlteracaoPPAPlanoPlurianual(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaAlteracaoPPAPlanoPlurianualDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.AlteracoesDoPlanoPlurianualPPA)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos de Meta Fisica Realizada (Avaliação de Receitas e Despesas) para o TCE/SC.</summary>
    Private Function RetornaListaEventoMetaFisicaRealizada(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaMetaFisicaRealizadaDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.MetaFisicaRealizada)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista com os eventos dos RREO/RGF para o TCE/SC.</summary>
    Private Function RetornaListaEventoGestaoFiscal(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim consultaDAO As New ConsultaGestaoFiscalDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.GestaoFiscal)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros, filtroSecundarios))

    End Function

    ''' <summary>Busca a lista de eventos de Registros Contabeis Municipais para o TCE/SC.</summary>
    Private Function RetornaListaEventoRegistrosContabeisMuniciapais(filtros As FiltroEsfinge, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        ' The municipal accounting records DAO is queried with the main filter alone.
        Dim consultaDAO As New ConsultaRegistrosContabeisMunicipaisDAO
        AtualizaStatus(progress, ESfingeConstantes.enuAssuntoTCE.LancamentoMunicPeriodico)

        Return ConverteListaRepositoryToViewModel(consultaDAO.RetornaListaEvento(filtros))

    End Function

    Public Sub ValidaSelecao(eventoSelecionado As EsfingeAssuntoViewModel)

        ' Only an event in Consistido status that has been unselected triggers the interruption
        ' message; every other combination of status and selection passes silently.
        If eventoSelecionado.Status = ESfingeConstantes.enuStatusAssunto.Consistido AndAlso Not eventoSelecionado.Selecionado Then
            [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Este evento já foi transmitido ao TCE. Para enviar novamente, clique com o botão direito e utilize a opção 'Cancelar'. Para que possa enviar novamente o assunto.", Nothing)
        End If

    End Sub

    ''' <summary>Busca a lista com todos eventos (menos os Cadastros) para o TCE/SC.</summary>
    Private Function RetornaListaTodosEventos(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro, progress As [AS].Comum.frmASGenericProgress) As IEnumerable(Of EsfingeAssuntoViewModel)

        ' Cancellation is checked once, after every query of the chosen group has run. If the user
        ' cancelled, an informational message is shown and then LancaSilentAbort is called.
        Dim verificaCancelamento As Action = Sub()
                                                 If progress.Cancelado Then
                                                     [AS].Comum.clsMsg.Informacao("Consulta cancelada.")
                                                     [AS].Comum.modTrataErrosCompat.LancaSilentAbort(Nothing)
                                                 End If
                                             End Sub

        ' Results from every subject in the group are appended in call order; RetornaListaAssuntos
        ' sorts them afterwards.
        Dim ListaTodosEventos As New ListaAssuntosConsultados

        ' Each TCE module maps to a fixed group of subjects; a module not listed here yields an
        ' empty list.
        Select Case filtros.ModuloTCE

            Case ESfingeConstantes.ModuloPrestacaoContasTCE.MunicipalSIOF

                ' When this is reached from RetornaListaAssuntos, the early return there has
                ' already excluded SIOF with an EventoDOC filter.
                If Not filtroSecundarios.ExisteFiltroInformado(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.EventoDOC) Then

                    ' Six planning-law subjects for SIOF, each advancing the bar by one step.
                    ListaTodosEventos.AddRange(RetornaListaEventoAlteracaoOrcamentaria(filtros, filtroSecundarios, progress))
                    ListaTodosEventos.AddRange(RetornaListaEventoAlteracaoPPAPlanoPlurianual(filtros, filtroSecundarios, progress))
                    ListaTodosEventos.AddRange(RetornaListaEventoLDOLeiDiretrizesOrcamentarias(filtros, filtroSecundarios, progress))
                    ListaTodosEventos.AddRange(RetornaListaEventoLOALeiOrcamentariaAnual(filtros, filtroSecundarios, progress))
                    ListaTodosEventos.AddRange(RetornaListaEventoMetaFisicaRealizada(filtros, filtroSecundarios, progress))
                    ListaTodosEventos.AddRange(RetornaListaEventoPlanoPlurianual(filtros, filtroSecundarios, progress))
                End If

            Case ESfingeConstantes.ModuloPrestacaoContasTCE.MunicipalFinancas

                ' Eight execution subjects for this module, each advancing the bar by one step.
                ListaTodosEventos.AddRange(RetornaListaEventoEmpenho(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoEstornoLiquidacao(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoEstornoSubEmpenho(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoEstornoEmpenho(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoEstornoPagamentoEmpenho(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoLiquidacao(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoPagamentoEmpenho(filtros, filtroSecundarios, progress))
                ListaTodosEventos.AddRange(RetornaListaEventoSubEmpenho(filtros, filtroSecundarios, progress))

            Case ESfingeConstantes.ModuloPrestacaoContasTCE.MunicipalImplantacao

                ' Municipal accounting records take only the main filter.
                ListaTodosEventos.AddRange(RetornaListaEventoRegistrosContabeisMuniciapais(filtros, progress))

            Case ESfingeConstantes.ModuloPrestacaoContasTCE.PPA

                ' The PPA module queries only the GestaoFiscal subject here.
                ListaTodosEventos.AddRange(RetornaListaEventoGestaoFiscal(filtros, filtroSecundarios, progress))

        End Select

        verificaCancelamento()

        Return ListaTodosEventos

    End Function

    ''' <summary>
    ''' Maps each DAO Evento into an EsfingeAssuntoViewModel, keeping the DAO's order. Each item is
    ''' constructed with False as its first argument. Afterwards, only events with status
    ''' AguardandoEnvio get Selecionado set to True, so pending events arrive pre-selected. An empty
    ''' input yields an empty list.
    ''' </summary>
    Private Function ConverteListaRepositoryToViewModel(listaRep As List(Of Evento)) As IEnumerable(Of EsfingeAssuntoViewModel)

        Dim listaViewModel As New ListaAssuntosConsultados

        For Each eventoEsfinge As Evento In listaRep

            ' The history goes through ConverteListaHistorico, so LoteCriado entries never reach
            ' the view model.
            Dim evento As EsfingeAssuntoViewModel = New EsfingeAssuntoViewModel(
                    False, eventoEsfinge.CodigoUnidadeGestora, eventoEsfinge.StatusAssunto, New EsfingeOperacao(eventoEsfinge.CodigoOperacao, eventoEsfinge.DescricaoOperacao),
                    New EsfingeAssunto(eventoEsfinge.IdRegistroEsfinge, eventoEsfinge.CodigoAssunto, eventoEsfinge.DescricaoEvento), eventoEsfinge.nrEmpenho, eventoEsfinge.dtAnoEmissao,
                    eventoEsfinge.dtEmissao, eventoEsfinge.nrSubEmpenho, eventoEsfinge.nrSequencia, eventoEsfinge.dtMovimento, eventoEsfinge.dtInicial, eventoEsfinge.dtFinal,
                    eventoEsfinge.AnoBimestre, eventoEsfinge.cdGestaoFiscal, eventoEsfinge.AnoRegistroContabil, eventoEsfinge.MesRegistroContabil, eventoEsfinge.cdPrefeitura,
                    eventoEsfinge.nrFundamentoLegal, eventoEsfinge.idFundamentoLegal, eventoEsfinge.dtPublicacao, eventoEsfinge.DataEvento, eventoEsfinge.DataLimite,
                    eventoEsfinge.CodigoStatusRetorno, eventoEsfinge.CodigoControleRetorno, eventoEsfinge.CodigoRegistroInformacao, eventoEsfinge.Justificativa,
                    eventoEsfinge.DataHoraTransmissao, ConverteListaHistorico(eventoEsfinge.ListaHistoricoEvento))

            If evento.Status = ESfingeConstantes.enuStatusAssunto.AguardandoEnvio Then
                evento.Selecionado = True
            End If

            listaViewModel.Add(evento)

        Next

        Return listaViewModel

    End Function

    ''' <summary>
    ''' Drops history entries whose transmission situation is LoteCriado and converts the rest,
    ''' keeping their order because FindAll preserves it. Example: entries with situations
    ''' LoteCriado, Enviado and LoteCriado yield a one-item list. An empty input gives an empty
    ''' list.
    ''' </summary>
    Public Function ConverteListaHistorico(listaHistoricoEvento As List(Of HistoricoAssunto)) As List(Of EsfingeAssuntoHistoricoViewModel)

        Dim listaViewModel As New List(Of EsfingeAssuntoHistoricoViewModel)


        For Each historico As HistoricoAssunto In listaHistoricoEvento.FindAll(Function(x) x.SituacaoTransmissao <> ESfingeConstantes.enuSituacaoTransmissao.LoteCriado)

            listaViewModel.Add(New EsfingeAssuntoHistoricoViewModel(
                               historico.IdRegistroEsfingeOcorre, historico.Operacao, historico.CodigoRegistroInfo, historico.DataHoraGeracao,
                               historico.DataHoraTransmissao, historico.Usuario, historico.SituacaoTransmissao, historico.CodigoStatusRetorno))

        Next

        Return listaViewModel

    End Function

    ''' <summary>
    ''' Only advances the progress bar by one step; the subject argument is not used.
    ''' </summary>
    Private Sub AtualizaStatus(progress As [AS].Comum.frmASGenericProgress, evento As ESfingeConstantes.enuAssuntoTCE)
        progress.IncProgressByOne()
    End Sub

    ''' <summary>
    ''' The limit date is the event date plus RetornaPrazoEvento days; with that function returning
    ''' zero, the result equals dataEvento.
    ''' </summary>
    Friend Function CalculaDataLimite(dataEvento As Date) As Date

        Return dataEvento.AddDays(RetornaPrazoEvento())

    End Function

    ''' <summary>
    ''' The deadline in days is fixed at zero, so CalculaDataLimite adds nothing to the event date.
    ''' </summary>
    Friend Function RetornaPrazoEvento() As Integer

        Dim prazo As Integer = 0

        Return prazo

    End Function

    ''' <summary>
    ''' Counts whole days from today to the limit: a limit three days ahead gives 3, today gives 0
    ''' and yesterday gives -1. TimeSpan.Days drops any fraction, so tomorrow at 18:00 still gives
    ''' 1.
    ''' </summary>
    Friend Function CalculaPrazoEnvio(dataLimite As Date) As Integer

        Return dataLimite.Subtract(Today).Days

    End Function

    'CRIADO PQ POR ENQUANTO NÃO TEM PRAZO PARA OS ARQUIVOS DE GESTÂO FISCAL E REGISTROS MUNICIPAIS
    Friend Function CalculaPrazoEnvioRegistroMunicipal(dataLimite As Date) As Integer

        ' Adds a fixed 20-day margin before counting, so a limit equal to today gives 20 and one
        ' 25 days ago gives -5.
        dataLimite = dataLimite.AddDays(20)

        Return dataLimite.Subtract(Today).Days

    End Function

    ''' <summary>
    ''' Checks run in this order: missing filter, negative subject code, transmission situation
    ''' outside 0 to 4, missing initial date, and missing final date only when ConsideraData is set.
    ''' Each failure is reported through LancaMsgInterrupcao with its own message.
    ''' </summary>
    Private Sub ValidaFiltro(filtros As FiltroEsfinge)

        If IsNothing(filtros) Then
            [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Os filtros para a consulta dos eventos do TCE/SC não foram informados.", Nothing)
        End If

        If CType(filtros.CodigoAssunto, Integer) < 0 Then
            [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("O tipo de evento informado não é válido.", Nothing)
        End If

        If CType(filtros.CodigoSituacaoTransmissao, Integer) < 0 OrElse CType(filtros.CodigoSituacaoTransmissao, Integer) > 4 Then
            [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("A situação de transmissão informada não é válida.", Nothing)
        End If

        ' In Visual Basic, comparing a Date with Nothing compares it with the default Date value,
        ' so an unset date is caught here.
        If filtros.DataInicial = Nothing Then
            [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("A data inícial não foi informada.", Nothing)
        End If

        If filtros.ConsideraData AndAlso filtros.DataFinal = Nothing Then
            [AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("A data final não foi informada.", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Wraps the text in one double quote on each side without changing its content; for example,
    ''' arquivo becomes "arquivo", which RemoveArquivoDoJson uses as the property name it searches
    ''' for.
    ''' </summary>
    Public Function QuoteStr(parStr As String) As String

        Return """" + parStr + """"

    End Function

    ''' <summary>
    ''' Replaces the string value of every "arquivo" property with "..." so that large embedded
    ''' contents are shortened. The JSON is handled as plain text and is not parsed.
    ''' </summary>
    Public Function RemoveArquivoDoJson(json As String) As String

        Dim nomeNodo As String = $"{QuoteStr("arquivo")}:"

        'Não modifica em nada se não existe arquivo
        If String.IsNullOrEmpty(json) OrElse Not json.Contains(nomeNodo) Then
            ' Null, empty, or JSON without the property comes back unchanged, skipping the loop.
            Return json
        End If
        'Faz a melhor performance possível para quantidade de arquivos do TCE.
        Dim p As Integer = json.IndexOf(nomeNodo)
        ' Trace for {"arquivo":"xyz"}: the name starts at 1 and is 10 characters long, so the
        ' quote search starts at 11 and finds the value's opening quote there, giving p = 12. The
        ' closing quote is at 15, so "xyz" is cut out and replaced, yielding {"arquivo":"..."}.
        ' The next search from 12 finds no further name, so the loop ends.
        Do While (p > -1)
            p = json.IndexOf("""", p + nomeNodo.Length) + 1
            Dim p1 As Integer = json.IndexOf("""", p)
            Dim base64 As String = json.Substring(p, p1 - p)
            ' String.Replace swaps every occurrence of the value anywhere in the text, not just
            ' the one at p, so identical contents under several "arquivo" properties are all
            ' replaced in one pass.
            json = json.Replace(base64, "...")
            ' The next search starts at p, which lies past this property's name, so the same
            ' property is not matched again.
            p = json.IndexOf(nomeNodo, p)
        Loop

        Return json

    End Function


    ''' <summary>Atualiza a imagem (ícone) relacionado ao status da transmissao.</summary>
    ''' <param name="codigoStatusRetorno">Status da transmissão que vem do Sfinge.</param>
    ''' <param name="jsonRetorno">Instância da entidade Json que representa o retorno.</param>
    Public Sub AtualizaImagemRetorno(codigoStatusRetorno As String, jsonRetorno As Dominio.Json)

        ' With no status code or no target object, the method returns without changing anything.
        If String.IsNullOrEmpty(codigoStatusRetorno) OrElse jsonRetorno Is Nothing Then
            Return
        End If

        ' Codes not listed, such as "403", leave Imagem at its current value.
        Select Case codigoStatusRetorno
            Case "200", "201" 'Codigo Success
                jsonRetorno.Imagem = 1 'Imagem com a tag success.

            Case "500", "401", "404", "400"
                jsonRetorno.Imagem = 3 'Imagem com a tag erro.

            Case "422"
                jsonRetorno.Imagem = 2 'Imagem com a tag alert.
        End Select

    End Sub

    ''' <summary>Indica se possui restrições para serem validadas.</summary>
    ''' <param name="status">Status da consulta.</param>
    ''' <param name="json">JSON do retorno.</param>
    Public Function PossuiRestricoesCons(status As ESfingeConstantes.enuStatusAssunto, json As String) As Boolean

        ' Blank JSON means no restrictions, and deserialization is not attempted.
        If String.IsNullOrWhiteSpace(json) Then
            Return False
        End If


        ' The JSON shape depends on the status: a Consistido event is read as a success object
        ' with restricoesCONs, and a Retornado event as an error object with objetoErro. Any other
        ' status returns False. Malformed JSON makes JsonConvert throw, and nothing here catches
        ' it.
        Select Case status
            Case ESfingeConstantes.enuStatusAssunto.Consistido
                Dim retorno As EsfingeRetornoTransmissaoSucesso = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoSucesso)(json)

                ' True only when the success object and its restrictions list exist and the list
                ' has at least one item.
                Return retorno IsNot Nothing AndAlso retorno.restricoesCONs IsNot Nothing AndAlso retorno.restricoesCONs.Count > 0

            Case ESfingeConstantes.enuStatusAssunto.Retornado
                Dim retorno As EsfingeRetornoTransmissaoErro(Of Object) = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoErro(Of Object))(json)

                ' True only when the error object and its error list exist and the list has at
                ' least one item.
                Return retorno IsNot Nothing AndAlso retorno.objetoErro IsNot Nothing AndAlso retorno.objetoErro.Count > 0
        End Select

        Return False

    End Function

End Module

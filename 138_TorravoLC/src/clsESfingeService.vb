Imports [AS].Comum
Imports Newtonsoft.Json
Imports Torravo.LC.clsESfingeEnumerator
Imports Torravo.LC.clsFENRETEC_RegistroEsfingeRepository
Imports Torravo.LC.clsEsfingeViewModel
Imports System.Text
Public Class clsESfingeService
    ''' <summary>
    ''' Opens an F2 lookup grid over the registration-information codes. The grid returns the
    ''' CODIGO_REGISTRO_INFO column of the chosen row. The ByRef codigo is written only when a row
    ''' is selected, so on False it keeps the caller's value.
    ''' </summary>
    Friend Shared Function ConsultaF2CodRegistroInfo(ByRef codigo As String) As Boolean
        Dim f2 As New clsConsultaF2

        With f2
            .TituloConsulta = "Código de Registro da Informação"
            .SQL = RetornaSQL_ConsultaF2CodRegistroInfo()
            .Retorno = "CODIGO_REGISTRO_INFO"
            .AdicionaCampoLista("CODIGO_REGISTRO_INFO", "Código de Registro", 20, False, False)
            .AdicionaCampoLista("DESCRICAO", "Evento", 40, False, False)
            .AdicionaCampoLista("DTANOPROCESSO", "Ano do Processo", 15, False, False)
            .AdicionaCampoLista("NRPROCESSO", "Número do Processo", 18, False, False)
            .AdicionaCampoLista("CDUNIDADEGESTORA", "UG", 6, False, False)

            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GRID)

            If String.IsNullOrEmpty(.ItemSelect) Then
                Return False
            End If

            codigo = .ItemSelect

            Return True
        End With
    End Function

    ''' <summary>
    ''' ValidaFiltro runs before the progress window opens, so a rejected filter never shows it. The
    ''' Using block closes the window before sorting. A subject code not matched by any Case below
    ''' leaves the list empty.
    ''' </summary>
    Friend Shared Function RetornaListaAssuntos(filtros As clsFiltroEsfinge) As clsListaAssuntosConsultados
        Dim listaAssunto As New clsListaAssuntosConsultados

        ValidaFiltro(filtros)

        Using progress As New frmASGenericProgress("Consultando Assuntos... Aguarde.", True, True)

            DefinirTamanhoProgressBar(progress, filtros)

            Select Case filtros.CodigoAssunto
                Case enuAssuntoTCE.TODOS
                    listaAssunto.AddRange(RetornaListaTodosEventos(filtros, progress))
                Case enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
                    listaAssunto.AddRange(RetornaListaEventoPrePublicacaoEdital(filtros, progress))
                Case enuAssuntoTCE.PUBLICACAO_PROCESSO
                    listaAssunto.AddRange(RetornaListaEventoPublicacaoProcessoLicitatorio(filtros, progress))
                Case enuAssuntoTCE.HOMOLOGACAO_LICITACAO
                    listaAssunto.AddRange(RetornaListaEventoHomologacaoDeliberacaoProcesso(filtros, progress))
                Case enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO
                    listaAssunto.AddRange(RetornaListaEventoNovaPublicacaoHomologacao(filtros, progress))
                Case enuAssuntoTCE.OCORRENCIA_LICITACAO
                    listaAssunto.AddRange(RetornaListaEventoOcorrenciasLicitacao(filtros, progress))
                Case enuAssuntoTCE.CONTRATOS
                    listaAssunto.AddRange(RetornaListaEventoContratos(filtros, progress))
                Case enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                    listaAssunto.AddRange(RetornaListaEventoNovaPublicacaoContratos(filtros, progress))
                Case enuAssuntoTCE.MEDICAO_CONTRATO
                    listaAssunto.AddRange(RetornaListaEventoMedicaoContrato(filtros, progress))
                Case enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG
                    listaAssunto.AddRange(RetornaListaEventoSituacaoObraServEng(filtros, progress))
            End Select
        End Using

        listaAssunto.AplicaOrdenacaoConsulta()

        Return listaAssunto
    End Function

    Private Shared Sub DefinirTamanhoProgressBar(progress As frmASGenericProgress, filtros As clsFiltroEsfinge)
        progress.SetTotalProgress(If(filtros.CodigoAssunto = enuAssuntoTCE.TODOS, 8, 1))
    End Sub

    ''' <summary>
    ''' Only this loader and the contract-measurement loader also pass glbPrefeitura to their
    ''' repository query.
    ''' </summary>
    Private Shared Function RetornaListaEventoSituacaoObraServEng(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG)
        Dim listaBanco = clsFENRETEC_ConsultaSituacaoObraServicoEngRepository.RetornaListaEvento(filtros, modXLIB.glbPrefeitura)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoMedicaoContrato(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.MEDICAO_CONTRATO)
        Dim listaBanco = clsFENRETEC_ConsultaMedicaoContratoRepository.RetornaListaEvento(filtros, modXLIB.glbPrefeitura)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoContratos(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.CONTRATOS)
        Dim listaBanco = clsFENRETEC_ConsultaContratosRepository.RetornaListaEvento(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoNovaPublicacaoContratos(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO)
        Dim listaBanco = clsFENRETEC_ConsultaNovaPubContratoRepository.RetornaListaAssunto(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoOcorrenciasLicitacao(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Dim listaBanco = clsFENRETEC_ConsultaOcorrenciasLicitacaoRepository.RetornaListaEvento(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoHomologacaoDeliberacaoProcesso(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.HOMOLOGACAO_LICITACAO)
        Dim listaBanco = clsFENRETEC_ConsultaHomoloDelibProcessoRepository.RetornaListaEvento(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoNovaPublicacaoHomologacao(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO)
        Dim listaBanco = clsFENRETEC_ConsultaNovaPubHomoloDelibRepository.RetornaListaEvento(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoPublicacaoProcessoLicitatorio(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.PUBLICACAO_PROCESSO)
        Dim listaBanco = clsFENRETEC_ConsultaPublicacaoProcessoLicRepository.RetornaListaEvento(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    Private Shared Function RetornaListaEventoPrePublicacaoEdital(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        AtualizaStatus(progress, enuAssuntoTCE.PRE_PUBLICACAO_EDITAL)
        Dim listaBanco = clsFENRETEC_ConsultaPrePublicacaoEditalRepository.RetornaListaEvento(filtros)

        Dim listaViewModel = ConverteListaRepositoryToViewModel(listaBanco)
        Return listaViewModel
    End Function

    ''' <summary>
    ''' Stops the action when the event's status is TRANSMISSAO_OK and Selecionado is False.
    ''' Already-transmitted events therefore cannot be marked here; the message points the user to
    ''' the Retransmitir option instead.
    ''' </summary>
    Friend Shared Sub ValidaSelecao(eventoSelecionado As clsAssunto)
        If eventoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_OK AndAlso Not eventoSelecionado.Selecionado Then
            modTrataErrosCompat.LancaMsgInterrupcao("Este evento já foi transmitido ao TCE. Para enviar novamente, clique com o botão direito e utilize a opção 'Retransmitir'.", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs eight subject queries in a fixed order and checks for cancellation after each one. A
    ''' query already running is not interrupted, so cancellation takes effect only between queries.
    ''' </summary>
    Private Shared Function RetornaListaTodosEventos(filtros As clsFiltroEsfinge, progress As frmASGenericProgress) As IEnumerable(Of clsAssunto)
        Dim listaAssunto As New clsListaAssuntosConsultados

        ' On cancel, shows an information message and calls LancaSilentAbort. Results gathered so
        ' far are not returned through this method's normal return.
        Dim atualizaProgresso As Action = Sub()
                                              If progress.Cancelado Then
                                                  clsMsg.Informacao("Consulta cancelada.")
                                                  modTrataErrosCompat.LancaSilentAbort(Nothing)
                                              End If
                                          End Sub

        listaAssunto.AddRange(RetornaListaEventoPrePublicacaoEdital(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoPublicacaoProcessoLicitatorio(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoHomologacaoDeliberacaoProcesso(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoNovaPublicacaoHomologacao(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoOcorrenciasLicitacao(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoContratos(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoNovaPublicacaoContratos(filtros, progress))
        Call atualizaProgresso.Invoke

        listaAssunto.AddRange(RetornaListaEventoMedicaoContrato(filtros, progress))
        Call atualizaProgresso.Invoke

        Return listaAssunto
    End Function

    ''' <summary>
    ''' Flattens each repository row into the nested clsAssunto parts: operation, subject, process,
    ''' modality, contract, addendum, complements and history. The history is filtered through
    ''' ConverteListaHistorico. The first constructor argument is always False.
    ''' </summary>
    Private Shared Function ConverteListaRepositoryToViewModel(listaRep As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto) As IEnumerable(Of clsAssunto)
        Dim listaAssunto As New clsListaAssuntosConsultados()

        For Each assunto In listaRep
            With assunto
                Dim assuntoDescricao = .DescricaoContrato

                ' Builds the contract description with the addendum number appended, e.g.
                ' "Contrato 12/2021" with NumeroAditivo 3 becomes "Contrato 12/2021 - 3". A zero
                ' addendum number leaves the description as it is.
                If .NumeroAditivo <> 0 Then
                    assuntoDescricao &= String.Format(" - {0}", .NumeroAditivo)
                End If

                Dim itemConvertido As New clsAssunto(False,
                                                     assunto.CodigoUnidadeGestora,
                                                     assunto.StatusAssunto,
                                                     New clsAssunto.clsOperacao(.CodigoOperacao, .DescricaoOperacao),
                                                     New clsAssunto.ot(.IdRegistroESfinge, .CodigoAssunto, .DescricaoAssunto),
                                                     New clsAssunto.clsProcesso(.IdProcesso, .NumeroProcesso, .AnoProcesso, .UgProcesso),
                                                     New clsAssunto.clsModalidade(.CodigoTipoProcesso, .CodigoTipoModalidade, .DescricaoModalidade),
                                                     New clsAssunto.clsContrato(.IdContrato, assuntoDescricao, .UgContrato),
                                                     New clsAssunto.clsTermoAditivo(.IdAditivo, .NumeroAditivo),
                                                     .DataEvento, .DataLimite, .CodigoStatusRetorno, .CodigoControleRetorno, .CodigoRegistroInformacao, .Justificativa,
                                                     New clsAssunto.clsComplementos(.IdPublicacao, .IdPublicacaoOrgao, .IdSuspensaoProcesso, .IdMedicaoContratoAditivo, .DataEvento, .IdRegistroExclusao),
                                                     .DataHoraTransmissao,
                                                     ConverteListaHistorico(.ListaHistoricoEvento))

                ' Occurrence details (type, publication sequence, suspension code) are attached
                ' only to OCORRENCIA_LICITACAO items. For every other subject, Ocorrencia is left
                ' untouched.
                If itemConvertido.Assunto.Codigo = enuAssuntoTCE.OCORRENCIA_LICITACAO Then
                    itemConvertido.Assunto.Ocorrencia = New clsAssunto.ot.clsOcorrencia(.TipoOcorrencia, .SequenciaPublicacao, .CodigoSuspensao)
                End If

                ' The temporary-table name is copied outside the constructor, so it is set on
                ' every converted item whatever its subject.
                itemConvertido.NomeTabelaTemporariaSituacao = assunto.NomeTabelaTemporariaSituacao

                listaAssunto.Add(itemConvertido)

            End With
        Next assunto

        Return listaAssunto

    End Function

    ''' <summary>
    ''' Only the year is checked: 31/12/2020 is rejected, while 01/01/2021 and any later date pass.
    ''' </summary>
    Friend Shared Sub ValidaMesSituacao(data As Date)

        If Year(data) < 2021 Then
            modTrataErrosCompat.LancaMsgInterrupcao("O ano informado deve ser a partir de 2021.", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Validates only when both strings are filled in; if either is empty, nothing is checked.
    ''' CDate parses with the current culture and throws InvalidCastException for text it cannot
    ''' read.
    ''' </summary>
    Friend Shared Sub ValidaDatas(datainicio As String, dataFim As String)

        If Not String.IsNullOrEmpty(datainicio) AndAlso Not String.IsNullOrEmpty(dataFim) Then

            ' "01/01/2021" reads as the same date in both day-first and month-first cultures, so
            ' the lower bound does not depend on the culture.
            Const data_minima As String = "01/01/2021"

            If CDate(dataFim) < CDate(data_minima) Then
                modTrataErrosCompat.LancaMsgInterrupcao($"Data final não pode ser anterior a {data_minima}.", Nothing)
            End If

            ' Example: an initial date of 10/03/2022 with a final date of 05/03/2022 reaches this
            ' check and raises the second message.
            If CDate(datainicio) > CDate(dataFim) Then
                modTrataErrosCompat.LancaMsgInterrupcao("Data inicial não pode ser posterior à data final.", Nothing)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies into the view-model list only the entries yielded by SomenteTransmitidos, in that
    ''' order. This is the history that PossuiRegistroProcessando and PossuiAssuntoJaEnviado later
    ''' search.
    ''' </summary>
    Public Shared Function ConverteListaHistorico(listaHistoricoEvento As clsFENRETEC_ConsultasComunsRepository.clsListaHistoricoAssunto) As clsListaHistoricoAssunto

        Dim listaHistorico As New clsListaHistoricoAssunto

        For Each historico In listaHistoricoEvento.SomenteTransmitidos()
            listaHistorico.Add(New clsAssuntoHistorico(historico.IdRegistroEsfingeOcorre, historico.Operacao,
                                                       historico.CodigoRegistroInfo, historico.DataHoraGeracao, historico.DataHoraTransmissao,
                                                       historico.Usuario, historico.Justificativa, historico.SituacaoTransmissao,
                                                       historico.CodigoStatusRetorno, historico.CodigoControleRetorno))
        Next

        Return listaHistorico

    End Function

    ''' <summary>
    ''' Advances the bar before the query runs and shows the event's description. During the query,
    ''' the window therefore names the event being fetched.
    ''' </summary>
    Private Shared Sub AtualizaStatus(progress As frmASGenericProgress, evento As enuAssuntoTCE)
        progress.IncProgressByOne()
        progress.Status("Processando: " & clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoEventoFENRETEC(evento))
    End Sub

    ''' <summary>
    ''' Adds the number of days from RetornaPrazoEvento. Since that returns 0, the limit date equals
    ''' dataEvento.
    ''' </summary>
    Friend Shared Function CalculaDataLimite(dataEvento As Date) As Date
        Return dataEvento.AddDays(RetornaPrazoEvento())
    End Function

    Friend Shared Function RetornaPrazoEvento() As Integer
        Return 0

    End Function

    ''' <summary>
    ''' Whole days from today's date to the limit. A limit three days ago gives -3, and today gives
    ''' 0. A time part on dataLimite is truncated by Days.
    ''' </summary>
    Friend Shared Function CalculaPrazoEnvio(dataLimite As Date) As Integer
        Return dataLimite.Subtract(Today).Days
    End Function

    ''' <summary>
    ''' Accepts subject codes 0 to 9 and transmission-situation codes 0 to 4, both inclusive. Any
    ''' value outside those ranges is rejected before any query runs.
    ''' </summary>
    Private Shared Sub ValidaFiltro(filtros As clsFiltroEsfinge)

        Dim totalTiposAssunto = 9
        Dim totalTiposSituacaoTransmissao = 4

        If IsNothing(filtros) Then
            modTrataErrosCompat.LancaMsgInterrupcao("Os filtros para a consulta dos eventos do TCE/SC não foram informados.", Nothing)
        End If

        If filtros.CodigoAssunto < 0 OrElse filtros.CodigoAssunto > totalTiposAssunto Then
            modTrataErrosCompat.LancaMsgInterrupcao("O tipo de evento informado não é válido.", Nothing)
        End If

        If filtros.CodigoSituacaoTransmissao < 0 OrElse filtros.CodigoSituacaoTransmissao > totalTiposSituacaoTransmissao Then
            modTrataErrosCompat.LancaMsgInterrupcao("A situação de transmissão informada não é válida.", Nothing)
        End If

        ' Comparing a Date with Nothing tests for the default date value, i.e. a date that was
        ' never filled in.
        If filtros.DataInicial = Nothing Then
            modTrataErrosCompat.LancaMsgInterrupcao("A data inícial não foi informada.", Nothing)
        End If

        ' The final date is required only when ConsideraData is set. The screen-opening overload
        ' below sets it to False, so it is not asked for a final date.
        If filtros.ConsideraData AndAlso filtros.DataFinal = Nothing Then
            modTrataErrosCompat.LancaMsgInterrupcao("A data final não foi informada.", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Remove do Json toda a informação contida na propriedade "arquivo" 
    ''' </summary>
    ''' <param name="json">Json contendo a propriedade "arquivo"</param>
    ''' <returns>Json sem a informação da propriedade "arquivo"</returns>
    Public Shared Function RemoveArquivoDoJson(json As String) As String
        ' The search key is the quoted property name followed by a colon. The value is taken as
        ' the text between the next two double quotes after that key.
        Dim procura As String = $"{QuoteStr("arquivo")}:"

        If String.IsNullOrEmpty(json) OrElse Not json.Contains(procura) Then
            Return json
        End If

        Dim posicaoDoConteudo As Integer = json.IndexOf(procura)

        Do While posicaoDoConteudo > -1

            ' Moves just past the opening quote of the value. For {"arquivo":"QUJD"}, the slice
            ' runs from Q to the closing quote, giving QUJD, and the result is {"arquivo":"..."}.
            posicaoDoConteudo = json.IndexOf("""", posicaoDoConteudo + procura.Length) + 1

            Dim ultimaPosicao As Integer = json.IndexOf("""", posicaoDoConteudo)
            Dim conteudo As String = json.Substring(posicaoDoConteudo, ultimaPosicao - posicaoDoConteudo)
            ' String.Replace replaces every occurrence of that value text anywhere in the JSON,
            ' not just the one after the key.
            json = json.Replace(conteudo, "...")

            ' The next search starts where the replaced value began, so later "arquivo" keys are
            ' found and each is shortened in turn.
            posicaoDoConteudo = json.IndexOf(procura, posicaoDoConteudo)
        Loop

        Return json

    End Function

    ''' <summary>
    ''' Does nothing unless glbPrefeitura.cdUF is 24. Otherwise it opens frmESfinge filtered to the
    ''' process's management unit for the given subject, without a date range.
    ''' </summary>
    Public Shared Sub ChamaTelaGeracao(evento As enuAssuntoTCE, processo As clsProcessoLicitatorio)
        If glbPrefeitura.cdUF <> 24 Then
            Exit Sub
        End If

        Dim filtro As New clsFiltroEsfinge() With {.CodigoAssunto = evento, .ConsideraData = False}
        With filtro
            ' Year and number of the process narrow the filter only for the pre-publication,
            ' publication and homologation subjects. Other subjects are filtered by subject and
            ' unit alone.
            Select Case evento
                Case enuAssuntoTCE.PRE_PUBLICACAO_EDITAL,
                     enuAssuntoTCE.HOMOLOGACAO_LICITACAO,
                     enuAssuntoTCE.PUBLICACAO_PROCESSO

                    .AnoProcesso = processo.DtAnoProcesso
                    .NumeroProcesso = processo.NrProcesso
            End Select
        End With

        Dim tela As New frmESfinge(Nothing)
        tela.InicializaFiltrado(processo.cdUnidadeGestora, filtro)
    End Sub

    Public Shared Sub ChamaTelaGeracao(evento As enuAssuntoTCE, unidadeGestora As Short)

        If glbPrefeitura.cdUF <> 24 Then
            Exit Sub
        End If

        Dim codigoRegistro = String.Empty

        If String.IsNullOrEmpty(codigoRegistro) Then
            Exit Sub
        End If

        If clsMsg.PerguntaNao("Os dados alterados já haviam sidos enviados para prestação de contas. Deseja acessar a funcionalidade para realizar o envio das novas informações.", False) Then
            Return
        End If

        ' This filter narrows by registration-information code rather than by process. The screen
        ' opens for the unit passed in.
        Dim filtro As New clsFiltroEsfinge() With {.CodigoAssunto = evento, .CodigoRegistroInformacao = codigoRegistro}
        Dim tela As New frmESfinge(Nothing)
        tela.InicializaFiltrado(unidadeGestora, filtro)

    End Sub

    ''' <summary>
    ''' Maps the return status code to the image index on the JSON object: "200"/"201" give 1, "422"
    ''' gives 2, and "400"/"500" give 3. Any other code leaves Imagem unchanged.
    ''' </summary>
    Public Shared Sub AtualizaImagemRetorno(codigoStatusRetorno As String, jsonRetorno As clsJson)
        If String.IsNullOrEmpty(codigoStatusRetorno) OrElse jsonRetorno Is Nothing Then
            Exit Sub
        End If

        Select Case codigoStatusRetorno
            Case "200",
                 "201"

                jsonRetorno.Imagem = 1

            Case "400",
                 "500"

                jsonRetorno.Imagem = 3

            Case "422"

                jsonRetorno.Imagem = 2

        End Select
    End Sub

    ''' <summary>
    ''' Within the rows returned for this record, the first one is updated and every later one is
    ''' deleted. Afterwards, a second query is opened and its current row's ID_OCORRE receives the
    ''' send update.
    ''' </summary>
    Friend Shared Sub RemoveAlteracaoCancelamentoRemessaInexistente(assunto As clsESfingeViewModel.clsAssunto)
        Dim count As Integer = 0

        Using sqlAlteracoes As New clsQuery(clsFENRETEC_RegistroEsfingeRepository.RetornaSqlAlteracoesCancelamentoComErro(assunto.Assunto.IdRegistroESfinge), Nothing)
            sqlAlteracoes.Open("", -1)
            sqlAlteracoes.Iterate(Sub()
                                      ' The counter is captured by the lambda, so it counts rows
                                      ' across the whole Iterate call. Only row 1 takes the update
                                      ' branch.
                                      count += 1

                                      If count = 1 Then
                                          clsFENRETEC_RegistroEsfingeRepository.AtualizaAlteracaoCancelamentoRemessaInexistente(sqlAlteracoes.Field("ID_OCORRE").AsInteger)
                                      Else
                                          clsFENRETEC_RegistroEsfingeRepository.DeletaAlteracaoCancelamentoRemessaInexistente(sqlAlteracoes.Field("ID_OCORRE").AsInteger)
                                      End If

                                  End Sub)
        End Using

        Using sqlBusca As New clsQuery(clsFENRETEC_RegistroEsfingeRepository.RetornaSqleEnvioAlteracoesCancelamentoComErro(assunto.Assunto.IdRegistroESfinge), Nothing)

            sqlBusca.Open("", -1)
            clsFENRETEC_RegistroEsfingeRepository.AtualizaEnvioAlteracaoCancelamentoRemessaInexistente(sqlBusca.Field("ID_OCORRE").AsInteger)
        End Using
    End Sub

    Friend Shared Sub RemoveAlteracaoCancelamento(assunto As clsESfingeViewModel.clsAssunto, menu As Object)
        ' Both the deletions and the update log run inside one Surround call, so they belong to
        ' the same transaction block.
        clsTransactionCtrl.Surround(Sub()

                                        Using sqlAlteracoes As New clsQuery(clsFENRETEC_RegistroEsfingeRepository.RetornaSqlAlteracoesCancelamento(assunto.Assunto.IdRegistroESfinge), Nothing)
                                            sqlAlteracoes.Open("", -1)
                                            sqlAlteracoes.Iterate(Sub()
                                                                      ' For each row, the log for that ID is removed
                                                                      ' before the ocorrência with the same ID.
                                                                      clsFENRETEC_RegistroEsfingeService.ExcluiLogOcorrencia(sqlAlteracoes.Field("ID").AsInteger)
                                                                      clsFENRETEC_RegistroEsfingeService.ExcluiOcorrencia(sqlAlteracoes.Field("ID").AsInteger)
                                                                  End Sub)
                                        End Using

                                        ' Records in the system log which record, subject, process
                                        ' and contract had its alteration withdrawn. The text is
                                        ' semicolon-separated.
                                        Dim textoLog = New StringBuilder()
                                        textoLog.Append("Não enviar alteração ao TCE; ")
                                        textoLog.Append($"IdRegistroEsfinge:{assunto.Assunto.IdRegistroESfinge}; ")
                                        textoLog.Append($"Assunto:{assunto.Assunto.Descricao}; ")
                                        textoLog.Append($"Processo:{assunto.Processo.ToString}; ")
                                        textoLog.Append($"Contrato:{assunto.Contrato.ToString}")
                                        clsSQL.LogAtualizacao(menu, textoLog.ToString())
                                    End Sub)

    End Sub

    ''' <summary>
    ''' The status decides which return shape is deserialized. Empty JSON, unparseable JSON, or any
    ''' status other than TRANSMISSAO_ERRO or TRANSMISSAO_OK all give False.
    ''' </summary>
    Public Shared Function PossuiRestricoesCons(status As enuStatusAssunto, json As String) As Boolean
        If String.IsNullOrWhiteSpace(json) Then
            Return False
        End If

        Try
            Select Case status
                Case enuStatusAssunto.TRANSMISSAO_ERRO
                    Dim retornoErro As clsRetornoTransmissaoErro = JsonConvert.DeserializeObject(Of clsRetornoTransmissaoErro)(json)
                    ' True only when objetoErro is a List(Of clsRestricoesCONs) at run time and
                    ' has at least one item.
                    Return Not retornoErro Is Nothing AndAlso
                           Not retornoErro.objetoErro Is Nothing AndAlso
                           TypeOf retornoErro.objetoErro Is List(Of clsRestricoesCONs) AndAlso
                           CType(retornoErro.objetoErro, List(Of clsRestricoesCONs)).Count > 0
                Case enuStatusAssunto.TRANSMISSAO_OK
                    Dim retornoSucesso As clsRetornoTransmissaoSucesso = JsonConvert.DeserializeObject(Of clsRetornoTransmissaoSucesso)(json)
                    Return Not retornoSucesso Is Nothing AndAlso
                           Not retornoSucesso.restricoesCONs Is Nothing AndAlso
                           retornoSucesso.restricoesCONs.Count > 0
            End Select
        Catch
            Return False
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Only error-status events are checked. Each subject has its own error identifier, which is
    ''' looked up in the last transmitted return. Subjects with no case here, such as
    ''' MEDICAO_CONTRATO, keep 0 and give False.
    ''' </summary>
    Friend Shared Function PossuiErroAssuntoJaEnviado(assuntoSelecionado As clsAssunto) As Boolean
        If assuntoSelecionado.Status <> enuStatusAssunto.TRANSMISSAO_ERRO Then
            Return False
        End If

        Dim codigoErroJaEnviado As Integer = 0

        Select Case assuntoSelecionado.Assunto.Codigo
            Case enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
                codigoErroJaEnviado = 2302
            Case enuAssuntoTCE.PUBLICACAO_PROCESSO,
                 enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO,
                 enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                codigoErroJaEnviado = 4305
            Case enuAssuntoTCE.HOMOLOGACAO_LICITACAO
                codigoErroJaEnviado = 1539
            Case enuAssuntoTCE.CONTRATOS
                codigoErroJaEnviado = 1559
            Case enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG
                codigoErroJaEnviado = 2012393
            Case enuAssuntoTCE.OCORRENCIA_LICITACAO
                codigoErroJaEnviado = 2021083
        End Select

        If codigoErroJaEnviado = 0 Then
            Return False
        End If

        ' Example: a CONTRATOS event whose last return lists an error with identificador 1559
        ' gives True.
        Return ExisteErro(assuntoSelecionado, codigoErroJaEnviado)
    End Function

    ''' <summary>
    ''' Returns a function that captures listaHistorico. Called with an id, it lists the history ids
    ''' strictly greater than it, in list order. Ids 10, 15 and 20 with parameter 12 give [15, 20].
    ''' </summary>
    Friend Shared Function RetornaIdsHistoricoPosteriores(listaHistorico As clsListaHistoricoAssunto) As Func(Of Integer, List(Of Integer))
        Return Function(idParametro As Integer)
                   Dim listaId As New List(Of Integer)
                   Dim sublista As List(Of clsESfingeViewModel.clsAssuntoHistorico) =
                       listaHistorico.FindAll(Function(x) x.IdRegistroEsfingeOcorre > idParametro)

                   For Each item As clsESfingeViewModel.clsAssuntoHistorico In sublista
                       listaId.Add(item.IdRegistroEsfingeOcorre)
                   Next

                   Return listaId
               End Function
    End Function
    ''' <summary>
    ''' Reads the JSON of the record's last transmitted event. Missing JSON, JSON that fails to
    ''' deserialize, or a return without an errors list all give False rather than an exception.
    ''' </summary>
    Private Shared Function ExisteErro(assunto As clsAssunto,
                                       identificadorErro As Integer) As Boolean

        Dim json As String = clsFENRETEC_RegistroEsfingeRepository.RetornaJsonRetornoUltimoEventoTransmitido(assunto.Assunto.IdRegistroESfinge)
        If String.IsNullOrEmpty(json) Then Return False

        Dim retornoErro As clsRetornoTransmissaoErro

        Try
            retornoErro = JsonConvert.DeserializeObject(Of clsRetornoTransmissaoErro)(json)
        Catch
            Return False
        End Try

        If IsNothing(retornoErro) Then Return False
        If IsNothing(retornoErro.erros) Then Return False

        Return retornoErro.erros.Exists(Function(x) x.identificador = identificadorErro)

    End Function

    ''' <summary>
    ''' Applies only to CANCELARALTERACAO operations. It then looks for error identifier 2021004 in
    ''' the last transmitted return.
    ''' </summary>
    Friend Shared Function ErroRemessaInexistenteCancelamento(assunto As clsAssunto) As Boolean

        If assunto.Operacao.Codigo <> clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO Then
            Return False
        End If

        Return ExisteErro(assunto, 2021004)

    End Function

    ''' <summary>
    ''' True when any history entry is in PROCESSANDO. The list holds only what
    ''' ConverteListaHistorico kept.
    ''' </summary>
    Friend Shared Function PossuiRegistroProcessando(assuntoSelecionado As clsAssunto) As Boolean
        Return assuntoSelecionado.ListaHistorico _
                                 .Exists(Function(x) x.SituacaoTransmissao = enuSituacaoTransmissao.PROCESSANDO)
    End Function

    ''' <summary>
    ''' True when any kept history entry has SUCESSO as its transmission situation.
    ''' </summary>
    Friend Shared Function PossuiAssuntoJaEnviado(assuntoSelecionado As clsAssunto) As Boolean
        Return assuntoSelecionado.ListaHistorico _
                                 .Exists(Function(X) X.SituacaoTransmissao = enuSituacaoTransmissao.SUCESSO)
    End Function
End Class

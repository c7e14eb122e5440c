' Sends budget and accounting events to a remote web service over one authenticated WebClient,
' then polls the service for each event's result and saves every stage. The constructor
' authenticates once. Transmite then chooses a payload builder from the event code, sends the
' payload, and keeps the returned control id. Cancela sends a cancellation the same way.
' AtualizaStatusTransmissao uses that stored control id to fetch the outcome and maps its status
' code to a transmission situation. Transmite or Cancela must run before
' AtualizaStatusTransmissao. Each of these three public methods ends by saving the event through
' RegistroEsfingeService, so the sent JSON and any return fields are stored even when the call
' returns nothing.
Imports JALTENOR.CP.Aplicacao
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports [AS].Comum
Imports Newtonsoft.Json
Imports GARMETIX.Financeira.Utils
Imports Torravo.CP

''' <summary>
''' Holds one authenticated client for its whole lifetime and drives send, cancel and status polling
''' for EventoEsfinge objects. It also turns exceptions into rows for an error list.
''' </summary>
Public Class ESfingeTransmissaoController
    Implements IDisposable

    ''' <summary>
    ''' Shared by every send, upload, cancel and status query, so every request carries the
    ''' authentication made in the constructor.
    ''' </summary>
    Private _client As Net.WebClient
    ''' <summary>
    ''' Saves the event and its occurrences after each operation. It also updates occurrences still
    ''' waiting for a return.
    ''' </summary>
    Private _registroEsfingeService As RegistroEsfingeService
    ''' <summary>
    ''' Backing field for TimeoutAtualizacaoStatus. The constructor sets it and nothing else writes
    ''' it.
    ''' </summary>
    Private _TimeoutAtualizacaoStatus As Int32

    ''' <summary>
    ''' Fixed at 5 by the constructor and exposed read-only. This class gives the value no unit.
    ''' </summary>
    Public ReadOnly Property TimeoutAtualizacaoStatus As Int32
        Get
            Return _TimeoutAtualizacaoStatus
        End Get
    End Property

    ''' <summary>
    ''' Reads the authentication data from the database handles glbDataBaseIAODBC and
    ''' glbDatabaseMvtoODBC and turns it into JSON. It then creates the client for the configured
    ''' address and authenticates it. The client must exist before Autentica runs, and Autentica
    ''' must finish before any other method uses _client. If any step throws, no instance is
    ''' produced.
    ''' </summary>
    Sub New(parParametros As ParametroAutenticacaoWebService)
        Dim oAutenticacaoWebService As New AutenticacaoWebService(False)

        Dim oAutenticacaoViewModel As AutenticacaoViewModel = oAutenticacaoWebService.Obter(parParametros, glbDataBaseIAODBC, glbDatabaseMvtoODBC)
        Dim oAutenticacaoJson As AutenticacaoJson = oAutenticacaoWebService.ObterJson(oAutenticacaoViewModel)

        ' The base address comes from the authentication record, so each database setup decides
        ' which endpoint receives the events.
        _client = WebClientExtension.CriaWebClient(oAutenticacaoViewModel.ENDERECO_WEB_SERVICE)
        AutenticacaoServico.Autentica(_client, oAutenticacaoJson)

        _TimeoutAtualizacaoStatus = 5

        _registroEsfingeService = New RegistroEsfingeService
    End Sub

    ''' <summary>
    ''' Releases the shared client. Any send, upload or query made after this would use a disposed
    ''' WebClient.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        _client.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Builds a cancellation from the event's CodigoRegistroInfo and its JustificativaAltExc text,
    ''' then sends it. CodigoRegistroInfo is the code that AtualizaStatusTransmissao fills from a
    ''' 201 response.
    ''' </summary>
    Public Sub Cancela(assunto As EventoEsfinge)
        Dim _retornoARQ As RetornoARQJson = Nothing
        Dim _cancelaJson As CancelarJson = New CancelarJson(assunto.CodigoRegistroInfo, assunto.JustificativaAltExc)
        ' The payload is stored on the event before sending, so the saved record holds what was
        ' sent even if the call returns Nothing.
        assunto.JsonEnvio = JsonConvert.SerializeObject(_cancelaJson, Formatting.Indented)
        _retornoARQ = CancelarServico.Cancela(_client, _cancelaJson)

        ' When the service returns nothing, the situation stays as it was but the event is still
        ' saved below. Otherwise the new control id replaces the old one and the event waits for a
        ' return again.
        If _retornoARQ IsNot Nothing Then
            assunto.CodigoControleRetorno = _retornoARQ.idRetorno
            assunto.CodigoSituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.AguardandoRetorno
        End If
        _registroEsfingeService.GravaRegistroEsfingeEOcorrencia(assunto)

    End Sub

    ''' <summary>
    ''' Asks the service for the result of a prior send or cancel, using the CodigoControleRetorno
    ''' stored on the event. It copies the status code and response body onto the event, sets the
    ''' situation, and saves.
    ''' </summary>
    Public Sub AtualizaStatusTransmissao(assunto As EventoEsfinge)
        Dim oRetornoArqJson As New RetornoARQJson()
        ' The query takes the same RetornoARQJson shape that send calls return. Only idRetorno is
        ' filled here.
        oRetornoArqJson.idRetorno = assunto.CodigoControleRetorno

        Dim oRetornoTceJson As RetornoTCEJson = RetornoTCEServico.PesquisaRetorno(_client, oRetornoArqJson)
        If oRetornoTceJson IsNot Nothing Then
            ' A queue status of "NAO_PROCESSADO" means the service has not handled the item yet.
            ' The user is shown an interruption message through LancaMsgInterrupcao.
            If oRetornoTceJson.statusFila = "NAO_PROCESSADO" Then
                LancaMsgInterrupcao("O assunto ainda não foi processado (aguardando retorno do TCE).")
            End If

            ' Status codes arrive as strings, so they are compared below as text, not numbers.
            assunto.CodigoStatusRetorno = oRetornoTceJson.codigoStatusResponse
            assunto.JsonRetorno = oRetornoTceJson.bodyResponse

            ' Example: "200" gives TransmitidoSemErro. "201" also reads codigoRegistroInformacao
            ' from the body into CodigoRegistroInfo, which a later Cancela sends back. Any other
            ' code, such as "400", gives TransmitidoComErro.
            Select Case oRetornoTceJson.codigoStatusResponse
                Case "200"
                    assunto.CodigoSituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.TransmitidoSemErro
                Case "201"
                    ' Only a 201 body is parsed into the success type. Other bodies are kept as
                    ' raw text in JsonRetorno.
                    Dim oEsfingeRetorno As EsfingeClassesTransmissao.EsfingeRetornoTransmissaoSucesso = JsonConvert.DeserializeObject(Of EsfingeClassesTransmissao.EsfingeRetornoTransmissaoSucesso)(oRetornoTceJson.bodyResponse)
                    assunto.CodigoRegistroInfo = oEsfingeRetorno.codigoRegistroInformacao
                    assunto.CodigoSituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.TransmitidoSemErro

                Case Else
                    assunto.CodigoSituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.TransmitidoComErro
            End Select

        End If

        ' Runs even when the query returns nothing. In that case the event is saved with its
        ' fields unchanged.
        _registroEsfingeService.GravaRegistroEsfingeEOcorrencia(assunto)
        ' Called after the event is saved, so the update of pending occurrences sees the situation
        ' just stored.
        _registroEsfingeService.AtualizaOcorrenciasAguardandoRetorno(assunto)

    End Sub

    ''' <summary>
    ''' Adds one row to the caller's list for a failed event. A SilentAbortException adds nothing,
    ''' so those aborts stay out of the error report.
    ''' </summary>
    Public Sub TrataExcecao(assunto As EsfingeAssuntoViewModel, listaErros As List(Of EsfingeErroAssuntoViewModel), excecao As Exception)
        If Not (TypeOf excecao Is SilentAbortException) Then
            ' The short message has its line breaks turned into spaces, so "Falha" + NewLine + "x"
            ' becomes "Falha x" for one-line display. The detail column also gets the stack trace,
            ' except for MsgInterrupcaoException, whose message alone is kept.
            listaErros.Add(
                New EsfingeErroAssuntoViewModel(
                    assunto.Assunto.ToString,
                    assunto.CodigoUnidadeGestora,
                    assunto.nrSequencia.ToString,
                    assunto.nrFundamentoLegal.ToString,
                    excecao.Message.Replace(Environment.NewLine, " "),
                    $"{excecao.Message}{If(TypeOf excecao Is MsgInterrupcaoException, String.Empty, $"{Environment.NewLine}{excecao.StackTrace}")}"
                )
            )
        End If
    End Sub

    ''' <summary>
    ''' Chooses a builder from the event code. Each builder reads the database and returns a DTO,
    ''' which is serialized into JsonEnvio and then posted through the matching service. At the end
    ''' the control id is recorded and the event is saved.
    ''' </summary>
    Public Sub Transmite(assunto As EventoEsfinge)
        Dim oRetornoArqJson As RetornoARQJson = Nothing

        ' A code with no matching case sends nothing. The result then stays Nothing, and the event
        ' is saved with its situation unchanged.
        Select Case assunto.CodigoFenretecEvento
            Case ESfingeConstantes.enuAssuntoTCE.AlteracaoOrcamentaria
                Dim alteracoesOrcamentariasDTOJson As AlteracoesOrcamentariasDTOJson = BuscaJsonAlteracaoOrcamentaria(assunto.idFundamentoLegal)
                assunto.JsonEnvio = JsonConvert.SerializeObject(alteracoesOrcamentariasDTOJson, Formatting.Indented)
                oRetornoArqJson = AlteracoesOrcamentariasServico.AlteracoesOrcamentarias(_client, alteracoesOrcamentariasDTOJson)

            Case ESfingeConstantes.enuAssuntoTCE.NotaFiscalDeEmpenho
                ' The year comes from ParametrosSistema.Exercicio, the system's current fiscal
                ' year, not from the event's own AnoEmissaoEmpenho.
                Dim oEmpenho As EmpenhoJson = BuscaJsonEmpenho(assunto.Empenho, ParametrosSistema.Exercicio, assunto.CodigoUnidadeGestora)
                assunto.JsonEnvio = JsonConvert.SerializeObject(oEmpenho, Formatting.Indented)
                oRetornoArqJson = EmepnhoServico.Empenho(_client, oEmpenho)

            Case ESfingeConstantes.enuAssuntoTCE.EstornoEmpenho
                Dim estornoEmpenhoJson As EstornoEmpenhoJson = BuscaJsonEstornoEmpenho(assunto.NrSequencia, assunto.CodigoUnidadeGestora)
                assunto.JsonEnvio = JsonConvert.SerializeObject(estornoEmpenhoJson, Formatting.Indented)
                oRetornoArqJson = EstornoEmpenhoServico.EstornoEmpenho(_client, estornoEmpenhoJson)

            Case ESfingeConstantes.enuAssuntoTCE.Liquidacao
                ' A liquidation is found by commitment number, sub-commitment, issue year,
                ' management unit and movement date together.
                Dim liquidacaoJson As LiquidacaoJson = BuscaJsonLiquidacao(assunto.Empenho, assunto.subEmpenho, assunto.AnoEmissaoEmpenho, assunto.CodigoUnidadeGestora, assunto.DataMovimento)
                assunto.JsonEnvio = JsonConvert.SerializeObject(liquidacaoJson, Formatting.Indented)
                oRetornoArqJson = LiquidacaoServico.Liquidacao(_client, liquidacaoJson)

            Case ESfingeConstantes.enuAssuntoTCE.EstornoLiquidacao
                Dim estornoLiquidacaoJson As EstornoLiquidacaoJson = BuscaJsonEstornoLiquidacao(assunto.Empenho, assunto.subEmpenho, assunto.AnoEmissaoEmpenho, assunto.CodigoUnidadeGestora, assunto.DataMovimento)
                assunto.JsonEnvio = JsonConvert.SerializeObject(estornoLiquidacaoJson, Formatting.Indented)
                oRetornoArqJson = EstornoLiquidacaoServico.EstornoLiquidacao(_client, estornoLiquidacaoJson)

            Case ESfingeConstantes.enuAssuntoTCE.SubEmpenho
                Dim subEmpenhoJson As SubEmpenhoJson = BuscaJsonSubempenho(assunto.NrSequencia, assunto.CodigoUnidadeGestora)
                assunto.JsonEnvio = JsonConvert.SerializeObject(subEmpenhoJson, Formatting.Indented)
                oRetornoArqJson = SubEmpenhoServico.SubEmpenho(_client, subEmpenhoJson)

            Case ESfingeConstantes.enuAssuntoTCE.EstornoSubEmpenho
                Dim estornoSubEmpenhoJson As EstornoSubEmpenhoJson = BuscaJsonEstornoSubEmpenho(assunto.NrSequencia, assunto.CodigoUnidadeGestora)
                assunto.JsonEnvio = JsonConvert.SerializeObject(estornoSubEmpenhoJson, Formatting.Indented)
                oRetornoArqJson = EstornoSubEmpenhoServico.EstornoSubEmpenho(_client, estornoSubEmpenhoJson)

            Case ESfingeConstantes.enuAssuntoTCE.PagamentoEmpenho
                ' Unlike the reversal below, payment also passes a date range and NrSequencia to
                ' narrow down the matching records.
                Dim pagamentoEmpenhoJson As PagamentoEmpenhoJson = BuscaJsonPagamentoEmpenho(assunto.Empenho, assunto.subEmpenho, assunto.AnoEmissaoEmpenho,
                    assunto.CodigoUnidadeGestora, assunto.DataMovimento, assunto.DataInicial, assunto.DataFinal, assunto.NrSequencia)
                assunto.JsonEnvio = JsonConvert.SerializeObject(pagamentoEmpenhoJson, Formatting.Indented)
                oRetornoArqJson = PagamentoEmpenhoServico.PagamentoEmpenho(_client, pagamentoEmpenhoJson)

            Case ESfingeConstantes.enuAssuntoTCE.EstornoPagamentoEmpenho
                Dim estornoPagamentoEmpenhoJson As EstornoPagamentoEmpenhoJson = BuscaJsonEstornoPagamentoEmpenho(assunto.Empenho, assunto.subEmpenho, assunto.AnoEmissaoEmpenho,
                assunto.CodigoUnidadeGestora, assunto.DataMovimento)
                assunto.JsonEnvio = JsonConvert.SerializeObject(estornoPagamentoEmpenhoJson, Formatting.Indented)
                oRetornoArqJson = EstornoPagamentoEmpenhoServico.EstornoPagamentoEmpenho(_client, estornoPagamentoEmpenhoJson)

            Case ESfingeConstantes.enuAssuntoTCE.PlanoPluriAnual
                ' Plan, alteration and budget-law cases upload their attached documents inside the
                ' builder, before this send runs.
                Dim planoPluriAnualJson As PlanoPluriAnualDTOJson = BuscaJsonPPAPlanoPluriAnual(assunto.idFundamentoLegal)
                assunto.JsonEnvio = JsonConvert.SerializeObject(planoPluriAnualJson, Formatting.Indented)
                oRetornoArqJson = PlanoPluriAnualServico.PlanoPluriAnual(_client, planoPluriAnualJson)

            Case ESfingeConstantes.enuAssuntoTCE.LeiDiretrizOrcamentaria
                Dim LeiDiretrizOrcamentariaDTOJson As LeiDiretrizOrcamentariaDTOJson = BuscaJsonLeiDiretrizOrcamentaria(assunto.idFundamentoLegal)
                assunto.JsonEnvio = JsonConvert.SerializeObject(LeiDiretrizOrcamentariaDTOJson, Formatting.Indented)
                oRetornoArqJson = LeiDiretrizOrcamentariaServico.EnviarLeiDiretrizOrcamentaria(_client, LeiDiretrizOrcamentariaDTOJson)

            Case ESfingeConstantes.enuAssuntoTCE.AlteracaoPlanoPluriAnual
                Dim alteracaoPlanoPluriAnualDTOJson As AlteracaoPlanoPluriAnualDTOJson = BuscaJsonAltercaoPlanoPluriAnual(assunto.idFundamentoLegal)
                assunto.JsonEnvio = JsonConvert.SerializeObject(alteracaoPlanoPluriAnualDTOJson, Formatting.Indented)
                oRetornoArqJson = AlteracaoPlanoPluriAnualServico.AlteracaoPlanoPluriAnual(_client, alteracaoPlanoPluriAnualDTOJson)

            Case ESfingeConstantes.enuAssuntoTCE.LOALeiOrcamentariaAnual
                Dim lOALeiOrcamentariaAnualDTOJson As LOALeiOrcamentariaAnualDTOJson = BuscaJsonLOALeiOrcamentariaAnual(assunto.idFundamentoLegal)
                assunto.JsonEnvio = JsonConvert.SerializeObject(lOALeiOrcamentariaAnualDTOJson, Formatting.Indented)
                oRetornoArqJson = LOALeiOrcamentariaAnualServico.LOALeiOrcamentariaAnual(_client, lOALeiOrcamentariaAnualDTOJson)

            Case ESfingeConstantes.enuAssuntoTCE.MetaFisicaRealizada
                Dim MetaFisicaRealizadaDTOJson As MetafisicaRealizadaDTOJson = BuscaJsonMetaFisicaRealizada(assunto.idFundamentoLegal)
                assunto.JsonEnvio = JsonConvert.SerializeObject(MetaFisicaRealizadaDTOJson, Formatting.Indented)
                oRetornoArqJson = MetaFisicaRealizadaServico.EnviarMetaFisicaRealizada(_client, MetaFisicaRealizadaDTOJson)

            Case ESfingeConstantes.enuAssuntoTCE.GestaoFiscal
                ' Keyed only by AnoBimestre, with no per-event id.
                Dim gestaoFiscalDTOJson As GestaoFiscalDTOJson = BuscaJsonGestaoFiscal(assunto.AnoBimestre)
                assunto.JsonEnvio = JsonConvert.SerializeObject(gestaoFiscalDTOJson, Formatting.Indented)
                oRetornoArqJson = GestaoFiscalServico.GestaoFiscal(_client, gestaoFiscalDTOJson)

            ' Sent in two steps. First a one-item list is posted. Then a finish request is built
            ' from the chavePacote returned by that post and the same DTO, and it is posted too.
            ' JsonEnvio holds only the list, not the finish request.
            Case ESfingeConstantes.enuAssuntoTCE.RegistroContabilMunicipal
                Dim listaRegistroContabilMunicipal As New List(Of RegistroContabilMunicipalDTOJson)
                Dim RegistroContabilMunicipalDTOJson As RegistroContabilMunicipalDTOJson = BuscaJsonRegistroContabilMunicipal(assunto)
                listaRegistroContabilMunicipal.Add(RegistroContabilMunicipalDTOJson)

                assunto.JsonEnvio = JsonConvert.SerializeObject(listaRegistroContabilMunicipal, Formatting.Indented)
                oRetornoArqJson = RegistroContabilMunicipalServico.EnviarRegistroContabilMunicipal(_client, listaRegistroContabilMunicipal)

                ' Needs the package key from the first post, so it must follow it. The finish
                ' call's result is not kept, and the control id recorded below is the one from the
                ' first post.
                Dim finalizarEnvioJson As RegistroContabilMunicipalFinalizarEnvioDTOJson = BuscaQuantidadeTagsRegistroContabilMunicipal(
                    oRetornoArqJson.chavePacote, RegistroContabilMunicipalDTOJson)
                RegistroContabilMunicipalServico.FinalizarEnviarRegistroContabilMunicipal(_client, finalizarEnvioJson)


        End Select

        ' Moves the event to AguardandoRetorno only when the service returned a control id.
        ' AtualizaStatusTransmissao later depends on that id.
        If oRetornoArqJson IsNot Nothing Then
            assunto.CodigoControleRetorno = oRetornoArqJson.idRetorno
            assunto.CodigoSituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.AguardandoRetorno
        End If
        _registroEsfingeService.GravaRegistroEsfingeEOcorrencia(assunto)

    End Sub

    ''' <summary>
    ''' Loads the alteration from the database, then uploads each attached document. The id returned
    ''' for each upload is written back onto its item, so ObterJson, called after the loop, puts
    ''' those file ids into the payload. An empty document list uploads nothing.
    ''' </summary>
    Private Function BuscaJsonAlteracaoOrcamentaria(idFundamentoLegal As Integer) As AlteracoesOrcamentariasDTOJson

        Dim oAlteracaoOrcamentariaWebService As New AlteracaoOrcamentariaWebService(False)
        Dim oAlteracaoOrcamentariaWebServiceViewModel As AlteracaoOrcamentariaWebServiceViewModel = oAlteracaoOrcamentariaWebService.Obter(idFundamentoLegal, glbDataBasePAODBC, glbDatabaseMvtoODBC)

        For Each itemDocumentos As ArquivoViewModel In oAlteracaoOrcamentariaWebServiceViewModel.DOCUMENTO_ALTERACAO_ORCAMENTARIA
            Dim uploadArquivoJson As UploadArquivoJson = oAlteracaoOrcamentariaWebService.ObterJsonUploadArquivo(itemDocumentos)
            ' Uploads go through the same authenticated client as the main send.
            itemDocumentos.ID_ARQUIVO = UploadServico.UploadArquivo(_client, uploadArquivoJson)
        Next

        Return oAlteracaoOrcamentariaWebService.ObterJson(oAlteracaoOrcamentariaWebServiceViewModel)

    End Function

    ''' <summary>
    ''' Same upload-then-build order as the budget alteration, but it loads data only from
    ''' glbDataBasePAODBC.
    ''' </summary>
    Private Function BuscaJsonPPAPlanoPluriAnual(idFundamentoLegal As Integer) As PlanoPluriAnualDTOJson
        Dim oPlanoPluriAnualWebService As New PlanoPluriAnualWebService(False)
        Dim oPlanoPluriAnualWebServiceViewModel As PlanoPluriAnualWebServiceViewModel = oPlanoPluriAnualWebService.Obter(idFundamentoLegal, glbDataBasePAODBC)

        For Each itemDocumentos As DocumentoPPAViewModel In oPlanoPluriAnualWebServiceViewModel.DOCUMENTO_PPA
            Dim uploadArquivoJson As UploadArquivoJson = oPlanoPluriAnualWebService.ObterJsonUploadArquivo(itemDocumentos)
            itemDocumentos.ID_ARQUIVO = UploadServico.UploadArquivo(_client, uploadArquivoJson)
        Next

        Return oPlanoPluriAnualWebService.ObterJson(oPlanoPluriAnualWebServiceViewModel)

    End Function

    ''' <summary>
    ''' Uploads each ALTERACAO_DOCUMENTO item first and stores the returned file id on it, so the
    ''' payload built afterwards refers to the uploaded files.
    ''' </summary>
    Private Function BuscaJsonAltercaoPlanoPluriAnual(idFundamentoLegal As Integer) As AlteracaoPlanoPluriAnualDTOJson

        Dim oAlteracaoPlanoPluriAnualWebService As New AlteracaoPlanoPluriAnualWebService(False)
        Dim oAlteracaoPlanoPluriAnualWebServiceViewModel As AlteracaoPlanoPluriAnualWebServiceViewModel = oAlteracaoPlanoPluriAnualWebService.Obter(idFundamentoLegal, glbDataBasePAODBC)

        For Each itemDocumentos As AlteracaoDocumentoPPAViewModel In oAlteracaoPlanoPluriAnualWebServiceViewModel.ALTERACAO_DOCUMENTO
            Dim uploadArquivoJson As UploadArquivoJson = oAlteracaoPlanoPluriAnualWebService.ObterJsonUploadArquivo(itemDocumentos)
            itemDocumentos.ID_ARQUIVO = UploadServico.UploadArquivo(_client, uploadArquivoJson)
        Next

        Return oAlteracaoPlanoPluriAnualWebService.ObterJson(oAlteracaoPlanoPluriAnualWebServiceViewModel)

    End Function

    ''' <summary>
    ''' Reads from both database handles. Each DOCUMENTO_LOA file is uploaded before the JSON is
    ''' built, so the ids are set in time.
    ''' </summary>
    Private Function BuscaJsonLOALeiOrcamentariaAnual(idFundamentoLegal As Integer) As LOALeiOrcamentariaAnualDTOJson

        Dim oLOALeiOrcamentariaAnualWebService As New LOALeiOrcamentariaAnualWebService(False)
        Dim oLOALeiOrcamentariaAnualWebServiceViewModel As LOALeiOrcamentariaAnualWebServiceViewModel = oLOALeiOrcamentariaAnualWebService.Obter(idFundamentoLegal, glbDataBasePAODBC, glbDatabaseMvtoODBC)

        For Each itemDocumentos As ArquivoLOAViewModel In oLOALeiOrcamentariaAnualWebServiceViewModel.DOCUMENTO_LOA
            Dim uploadArquivoJson As UploadArquivoJson = oLOALeiOrcamentariaAnualWebService.ObterJsonUploadArquivo(itemDocumentos)
            itemDocumentos.ID_ARQUIVO = UploadServico.UploadArquivo(_client, uploadArquivoJson)
        Next

        Return oLOALeiOrcamentariaAnualWebService.ObterJson(oLOALeiOrcamentariaAnualWebServiceViewModel)

    End Function

    ''' <summary>
    ''' Loads the commitment from the movement database by number, year and management unit, then
    ''' converts it to the JSON payload.
    ''' </summary>
    Private Function BuscaJsonEmpenho(nrEmpenho As String, dtAnoEmissao As Integer, cdunidadeGestora As String) As EmpenhoJson

        Dim oWebService As New EmpenhoWebService(False)
        Dim oViewModel As EmpenhoWebServiceViewModel = oWebService.Obter(nrEmpenho, dtAnoEmissao, cdunidadeGestora, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' A commitment reversal is found by its sequence number and management unit.
    ''' </summary>
    Private Function BuscaJsonEstornoEmpenho(nrSequencia As Long, cdunidadeGestora As String) As EstornoEmpenhoJson
        Dim oWebService As New EstornoEmpenhoWebService(False)
        Dim oViewModel As EstornoEmpenhoWebServiceViewModel = oWebService.Obter(nrSequencia, cdunidadeGestora, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' Passes every key straight through to the service. A change in how the key is combined must
    ''' be made in LiquidacaoWebService.Obter.
    ''' </summary>
    Private Function BuscaJsonLiquidacao(nrEmpenho As String, nrSequenciaSubempenho As Int32, dtAnoEmissao As Integer, cdunidadeGestora As String, dtMovimento As DateTime) As LiquidacaoJson
        Dim oWebService As New LiquidacaoWebService(False)
        Dim oViewModel As LiquidacaoWebServiceViewModel = oWebService.Obter(nrEmpenho, nrSequenciaSubempenho, dtAnoEmissao, cdunidadeGestora, dtMovimento, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' Takes the same key set as liquidation, read from the movement database.
    ''' </summary>
    Private Function BuscaJsonEstornoLiquidacao(nrEmpenho As String, nrSequenciaSubempenho As Int32, dtAnoEmissao As Integer, cdunidadeGestora As String, dtMovimento As DateTime) As EstornoLiquidacaoJson
        Dim oWebService As New EstornoLiquidacaoWebService(False)
        Dim oViewModel As EstornoLiquidacaoWebServiceViewModel = oWebService.Obter(nrEmpenho, nrSequenciaSubempenho, dtAnoEmissao, cdunidadeGestora, dtMovimento, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' Like the commitment reversal, a sub-commitment is keyed by sequence number and management
    ''' unit.
    ''' </summary>
    Private Function BuscaJsonSubempenho(nrSequencia As Long, cdunidadeGestora As String) As SubEmpenhoJson
        Dim oWebService As New SubempenhoWebService(False)
        Dim oViewModel As SubempenhoWebServiceViewModel = oWebService.Obter(nrSequencia, cdunidadeGestora, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' A sub-commitment reversal uses the same sequence number and unit key.
    ''' </summary>
    Private Function BuscaJsonEstornoSubEmpenho(nrSequencia As Long, cdunidadeGestora As String) As EstornoSubEmpenhoJson
        Dim oWebService As New EstornoSubEmpenhoWebService(False)
        Dim oViewModel As EstornoSubEmpenhoWebServiceViewModel = oWebService.Obter(nrSequencia, cdunidadeGestora, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' Note the argument order passed on: nrSequencia goes to Obter second, before the
    ''' sub-commitment number.
    ''' </summary>
    Private Function BuscaJsonPagamentoEmpenho(nrEmpenho As String, nrSequenciaSubempenho As Int32, dtAnoEmissao As Integer,
                                               cdunidadeGestora As String, dtMovimento As DateTime, dtInicial As DateTime, dtFinal As DateTime, nrSequencia As Int64) As PagamentoEmpenhoJson
        Dim oWebService As New PagamentoEmpenhoWebService(False)
        Dim oViewModel As PagamentoEmpenhoWebServiceViewModel = oWebService.Obter(nrEmpenho, nrSequencia, nrSequenciaSubempenho, dtAnoEmissao, cdunidadeGestora,
                                                                                   dtMovimento, dtInicial, dtFinal, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' A payment reversal uses the liquidation-style key without a date range or sequence number.
    ''' </summary>
    Private Function BuscaJsonEstornoPagamentoEmpenho(nrEmpenho As String, nrSequenciaSubempenho As Int32, dtAnoEmissao As Integer,
                                                      cdunidadeGestora As String, dtMovimento As DateTime) As EstornoPagamentoEmpenhoJson
        Dim oWebService As New EstornoPagamentoWebService(False)
        Dim oViewModel As EstornoPagamentoWebServiceViewModel = oWebService.Obter(nrEmpenho, nrSequenciaSubempenho, dtAnoEmissao,
                                                              cdunidadeGestora, dtMovimento, glbDatabaseMvtoODBC)

        Return oWebService.ObterJson(oViewModel)
    End Function

    ''' <summary>
    ''' Also uses the fiscal year from ParametrosSistema. No documents are uploaded for this
    ''' subject.
    ''' </summary>
    Private Function BuscaJsonLeiDiretrizOrcamentaria(idFundamentoLegal As Integer) As LeiDiretrizOrcamentariaDTOJson

        Dim oLeiDiretrizOrcamentariaWebService As New LeiDiretrizOrcamentariaWebService(False)
        Dim oLeiDiretrizOrcamentariaWebServiceViewModel As LeiDiretrizOrcamentariaWebServiceViewModel = oLeiDiretrizOrcamentariaWebService.Obter(idFundamentoLegal, ParametrosSistema.Exercicio, glbDataBasePAODBC)
        Return oLeiDiretrizOrcamentariaWebService.ObterJson(oLeiDiretrizOrcamentariaWebServiceViewModel)

    End Function

    ''' <summary>
    ''' Reads the achieved physical targets for the legal basis and the current fiscal year from
    ''' glbDataBasePAODBC.
    ''' </summary>
    Private Function BuscaJsonMetaFisicaRealizada(idFundamentoLegal As Integer) As MetafisicaRealizadaDTOJson

        Dim oMetaFisicaRealizadaWebService As New MetafisicaoRealizadaWebService(False)
        Dim oMetafisicaRealizadaViewModel As MetafisicaRealizadaViewModel = oMetaFisicaRealizadaWebService.Obter(idFundamentoLegal, ParametrosSistema.Exercicio, glbDataBasePAODBC)
        Return oMetaFisicaRealizadaWebService.ObterJson(oMetafisicaRealizadaViewModel)
    End Function

    ''' <summary>
    ''' The only builder that reads glbDataBaseIAODBC. The period is passed as the anoBimestre
    ''' string.
    ''' </summary>
    Private Function BuscaJsonGestaoFiscal(anoBimestre As String) As GestaoFiscalDTOJson
        Dim oGestaoFiscalWebService As New GestaoFiscalWebService(False)
        Dim oGestaoFiscalViewModel As GestaoFiscalWebServiceViewModel = oGestaoFiscalWebService.Obter(anoBimestre, glbDataBaseIAODBC)
        Return oGestaoFiscalWebService.ObterJson(oGestaoFiscalViewModel)

    End Function

    ''' <summary>
    ''' Receives the whole event instead of single keys and returns the partial payload used for the
    ''' first of the two posts.
    ''' </summary>
    Private Function BuscaJsonRegistroContabilMunicipal(assunto As EventoEsfinge) As RegistroContabilMunicipalDTOJson
        Dim oRegistroContabilMunicipalWebService As New RegistroContabilMunicipalWebService(False)
        Dim oRegistroContabilMunicipalWebServiceViewModel As RegistroContabilMunicipalWebServiceViewModel = oRegistroContabilMunicipalWebService.Obter(assunto, glbDataBasePAODBC, glbDatabaseMvtoODBC)

        Return oRegistroContabilMunicipalWebService.ObterJsonParcial(oRegistroContabilMunicipalWebServiceViewModel)
    End Function

    ''' <summary>
    ''' Builds the finish request from the package key and the DTO already sent, using a new service
    ''' instance with no database read.
    ''' </summary>
    Private Function BuscaQuantidadeTagsRegistroContabilMunicipal(parChave As String, parRegistroContabilDTOJson As RegistroContabilMunicipalDTOJson) As RegistroContabilMunicipalFinalizarEnvioDTOJson
        Dim oRegistroContabilMunicipalWebService As New RegistroContabilMunicipalWebService(False)
        Return oRegistroContabilMunicipalWebService.ObterJsonFinal(parChave, parRegistroContabilDTOJson)
    End Function

End Class

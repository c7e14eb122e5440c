Imports System.Net
Imports [AS].Comum
Imports Newtonsoft.Json

''' <summary>
''' Calls to the audit court's web service. Every method expects a client from
''' CriaWebClientEAutentica, which carries the idAutenticacao header.
''' </summary>
Public Class clsFENRETEC_TransmissaoService

#Region "MÉTODOS PARA INTEGRAÇÃO COM O WEBSERVICE DO FENRETEC"

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' M00134278 - Integração (Esfinge).
    ''' M00122345 - Integração - TCE SC - Esfinge
    ''' Retorna uma instância de WebClient contendo os parâmetros necessários formatados,
    ''' que serão utilizados em todas as chamadas ao web service.
    ''' </summary>
    ''' <param name="codigoUG"></param>
    ''' <param name="timeoutAtualizacaoStatus"></param>
    ''' <returns></returns>
    Public Shared Function CriaWebClientEAutentica(codigoUG As Short, ByRef timeoutAtualizacaoStatus As Integer) As WebClient

        ' timeoutAtualizacaoStatus is passed on ByRef to RetornaDadosAutenticacao, so any value
        ' set there reaches this method's caller.
        Dim dados As clsFENRETEC_TransmissaoRepository.Autenticacao = clsFENRETEC_TransmissaoRepository.RetornaDadosAutenticacao(codigoUG, timeoutAtualizacaoStatus)

        ' The base address comes from the authentication data. Every endpoint below is a path
        ' relative to it.
        Dim client = clsWebClientService.CriaWebClient(dados.enderecoWebService)

        ' The same object that holds the credentials is serialized as the authentication body. The
        ' returned id is added as a header, so every later call on this client sends it.
        Try
            ' Executa um POST para autenticar com os parâmetros corretos
            Dim idAutenticacao As String = clsWebClientService.ExecutaPost(client, "/autenticacao",
                                                                           JsonConvert.SerializeObject(dados, Formatting.Indented),
                                                                           True)

            ' Armazena o valor de autenticação ao cabeçalho
            client.Headers.Add("idAutenticacao", idAutenticacao)

        Catch ex As Exception
            ' The exception text is appended after a line break so the server's reason is shown to
            ' the user.
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar a autenticação com o servidor.{0}{1}", Environment.NewLine, ex.Message))
        End Try

        ' The header stays on the client for its whole lifetime, so one authenticated client
        ' serves a whole batch of calls.
        Return client

    End Function

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' Executa o POST para o webservice realizar a transmissão
    ''' </summary>
    ''' <param name="client"></param>
    ''' <returns></returns>
    Private Shared Function TransmiteAssunto(client As WebClient, codigo As clsESfingeEnumerator.enuAssuntoTCE, dados As String) As String

        Dim msgWS As String

        'retorna a URL correta
        Dim txt As String
        ' Maps the subject to the path segment in /atosjuridicos/{segment}/enviar. For example,
        ' CONTRATOS posts to /atosjuridicos/contrato/enviar. Each subject that is sent needs its
        ' own case here.
        Select Case codigo
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS
                txt = "contrato"
            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                txt = "contratoNovaPublicacao"
            Case clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO
                txt = "homologacaoLicitacaoRatificacao"
            Case clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO
                txt = "homologacaoNovaPublicacao"
            Case clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO
                txt = "medicaoContrato"
            Case clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO
                txt = "ocorrenciaLicitacao"
            Case clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
                txt = "prepublicacao"
            Case clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO
                txt = "publicacaoProcessoLicitatorio"
            Case clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG
                txt = "situacaoObraServicoEngenharia"
        End Select

        ' Executa um POST com os parâmetros correto
        msgWS = clsWebClientService.ExecutaPost(client, String.Format("/atosjuridicos/{0}/enviar", txt), dados, True)

        ' An empty response, or a body that deserializes to Nothing, yields String.Empty.
        ' Transmite treats that as nothing having been queued.
        If Not String.IsNullOrEmpty(msgWS) Then
            Dim rsp As clsFENRETEC_TransmissaoRepository.RetornoWebService =
                JsonConvert.DeserializeObject(Of clsFENRETEC_TransmissaoRepository.RetornoWebService)(msgWS)

            If Not rsp Is Nothing Then
                Return rsp.idRetorno
            End If
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' Transmite o Assunto utilizando o objeto WebClient
    ''' </summary>
    ''' <param name="client"></param>
    ''' <param name="assunto"></param>
    Public Shared Sub Transmite(client As WebClient, assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)

        ' CodigoFenretecEvento selects the endpoint, and JsonEnvio is posted unchanged as the body.
        Dim idControleRetorno As String = TransmiteAssunto(client, assunto.CodigoFenretecEvento, assunto.JsonEnvio)

        ' Only a non-empty control id moves the subject to PROCESSANDO. Otherwise its situation
        ' and its previous control id are left as they were.
        If Not String.IsNullOrEmpty(idControleRetorno) Then
            ' Armazena o valor retornado do processamento
            assunto.CodigoControleRetorno = idControleRetorno

            assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO
        End If
    End Sub

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' Cancela um assunto que foi transmitido com sucesso
    ''' </summary>
    ''' <param name="client">Instância do Web Client</param>
    ''' <param name="assunto">Assunto a ser transmitido</param>
    Public Shared Sub Cancela(client As WebClient, assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)

        ' Obtém o json a ser enviado ao webservice
        Dim cancelamento As New clsFENRETEC_TransmissaoRepository.CancelarPorRegistroInformacao() With {
            .codigoRegistro = assunto.CodigoRegistroInfo,
            .justificativa = assunto.JustificativaAltExc
        }
        ' The cancellation body replaces JsonEnvio, so afterwards the stored payload is the
        ' cancellation request, not the original transmission.
        assunto.JsonEnvio = JsonConvert.SerializeObject(cancelamento, Formatting.Indented)

        'Executa comunicação com o webservice
        Dim msgWS = clsWebClientService.ExecutaPost(client, String.Format("/servicosGerais/cancelarPorCodigoRegistroInformacao"), assunto.JsonEnvio, True)

        ' As with sending, a reply only means the request was queued: the situation becomes
        ' PROCESSANDO, and the final outcome is read later by AtualizaStatusTransmissao using the
        ' new control id.
        If Not String.IsNullOrEmpty(msgWS) Then
            Dim rsp As clsFENRETEC_TransmissaoRepository.RetornoWebService =
                JsonConvert.DeserializeObject(Of clsFENRETEC_TransmissaoRepository.RetornoWebService)(msgWS)

            If Not rsp Is Nothing Then
                ' Armazena o valor retornado do processamento
                assunto.CodigoControleRetorno = rsp.idRetorno

                assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO
            End If
        End If

    End Sub

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' Método para obter o status da transmissão.
    ''' </summary>
    ''' <param name="client">Instância do Web Client</param>
    ''' <param name="assunto">Assunto a ser transmitido</param>
    Public Shared Sub AtualizaStatusTransmissao(client As WebClient, assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        ' The queue is queried by the control id stored when the subject was sent or cancelled.
        Dim params As New Collections.Specialized.NameValueCollection
        params.Add("idRetorno", assunto.CodigoControleRetorno)

        Dim strJsonResponse As String = clsWebClientService.ExecutaGet(client, "/obterRetorno", params)

        'Quando não há nenhum retorno é necessário tratar algumas validações
        If String.IsNullOrEmpty(strJsonResponse) Then
            ' No reply means the service has not taken the request yet. This is reported with the
            ' "awaiting send" message.
            LancaMsgInterrupcao(My.Resources.Resources.MsgAssuntoNaoProcessadoAguardandoEnvioTCE)
        End If

        'Faz a trasformação do json para objeto
        Dim retornoAssunto As clsFENRETEC_TransmissaoRepository.ObterRetorno =
            JsonConvert.DeserializeObject(Of clsFENRETEC_TransmissaoRepository.ObterRetorno)(strJsonResponse)

        'Caso a deserialização ocorra corretamente, trata as validações
        If Not retornoAssunto Is Nothing Then

            ' A request still queued at the service is reported before any field of the subject is
            ' changed.
            If retornoAssunto.statusFila = "NAO_PROCESSADO" Then
                LancaMsgInterrupcao(My.Resources.Resources.MsgAssuntoNaoProcessadoAguardandoRetornoTCE)
            End If

            ' The status code and raw body are stored for every processed answer, success or
            ' error, before the situation is decided.
            assunto.CodigoStatusRetorno = retornoAssunto.codigoStatusResponse
            assunto.JsonRetorno = retornoAssunto.bodyResponse

            Select Case retornoAssunto.codigoStatusResponse
                ' A 200 sets success without reading the body, so CodigoRegistroInfo keeps
                ' whatever value it already had.
                Case "200" ' Assunto alterado
                    assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO

                ' A 201 must carry a registration code. An empty code becomes an error, and a
                ' generic-error JSON replaces the service's body in JsonRetorno.
                Case "201" ' Assunto incluído
                    Dim objRetorno As clsEsfingeViewModel.clsRetornoTransmissaoSucesso =
                        JsonConvert.DeserializeObject(Of clsEsfingeViewModel.clsRetornoTransmissaoSucesso)(retornoAssunto.bodyResponse)

                    If String.IsNullOrEmpty(objRetorno.codigoRegistroInformacao) Then

                        Dim retorno As New clsEsfingeViewModel.clsRetornoTransmissaoErroGenerico() With {
                            .error_ = My.Resources.Resources.MsgErroRetornoCodigoRegistroVazioFENRETEC
                        }

                        assunto.JsonRetorno = JsonConvert.SerializeObject(retorno)
                        assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.ERRO
                    Else

                        assunto.CodigoRegistroInfo = objRetorno.codigoRegistroInformacao
                        assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO
                    End If

                ' Any other code, including other 2xx codes, counts as an error. The service's
                ' body stays in JsonRetorno.
                Case Else ' Erro genérico
                    assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.ERRO
            End Select

        End If

    End Sub

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' Realiza a tentativa de obter o CodigoRegistroInfo para os assuntos com sucesso sem o mesmo
    ''' </summary>
    ''' <param name="client"></param>
    ''' <param name="hist"></param>
    Friend Shared Sub AtualizaStatusTransmissaoRegistroHistorico(client As WebClient, hist As clsEsfingeViewModel.clsAssuntoHistorico)
        ' Retries history records that succeeded without a registration code. Only a 201 carrying
        ' a non-empty code changes anything. Every other outcome, including an empty reply, leaves
        ' the record as it was without reporting anything.
        Dim params As New Collections.Specialized.NameValueCollection
        params.Add("idRetorno", hist.CodigoControleRetorno)
        Dim strJsonResponse As String = clsWebClientService.ExecutaGet(client, "/obterRetorno", params)

        If (Not String.IsNullOrEmpty(strJsonResponse)) Then
            Dim retornoAssunto As clsFENRETEC_TransmissaoRepository.ObterRetorno = JsonConvert.DeserializeObject(Of clsFENRETEC_TransmissaoRepository.ObterRetorno)(strJsonResponse)
            If Not IsNothing(retornoAssunto) Then
                ' Unlike AtualizaStatusTransmissao, the status code and body are written only on
                ' 201.
                If (retornoAssunto.codigoStatusResponse = "201") Then 'Assunto Incluído
                    hist.JsonRetorno.Texto = retornoAssunto.bodyResponse
                    hist.CodigoStatusRetorno = retornoAssunto.codigoStatusResponse
                    Dim objRetorno As clsEsfingeViewModel.clsRetornoTransmissaoSucesso = JsonConvert.DeserializeObject(Of clsEsfingeViewModel.clsRetornoTransmissaoSucesso)(retornoAssunto.bodyResponse)
                    If (Not String.IsNullOrEmpty(objRetorno.codigoRegistroInformacao)) Then
                        hist.CodigoRegistroInfo = objRetorno.codigoRegistroInformacao
                        hist.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' M00135600 - Integração (TCE-SC).
    ''' Faz o upload do arquivo PDF para o webservice.
    ''' </summary>
    ''' <param name="client">Instância do WebClient</param>
    ''' <param name="arquivo">Binário do arquivo para upload</param>
    ''' <param name="nome">Nome a ser salvo o arquivo</param>
    ''' <param name="tipo">Tipo a ser salvo o arquivo</param>
    ''' <returns></returns>
    Public Shared Function UploadArquivo(client As WebClient, arquivo As Byte(), nome As String, tipo As String) As String

        ' Cria o boundary a ser utilizado no MultiPart
        Dim boundary As String = clsWebClientService.InicializaMultiPart(client)

        ' Inicializa o MultiPart
        Dim str As New System.Text.StringBuilder()

        ' Adiciona os arquivos ao conteúdo
        clsWebClientService.AdicionaFormDataArquivo(client, str, boundary, "file", String.Format("{0}.{1}", nome, tipo), arquivo)

        ' Adiciona os dados ao conteúdo
        clsWebClientService.AdicionaFormData(str, boundary, "nome", nome)
        ' The file part comes before these two fields, and the closing boundary comes after them.
        ' The part's file name joins both values: nome "contrato" with tipo "pdf" gives
        ' "contrato.pdf", while each value is also sent as its own field.
        clsWebClientService.AdicionaFormData(str, boundary, "tipo", tipo)

        ' Adiciona o final do conteúdo
        clsWebClientService.FinalizaMultiPart(str, boundary)

        ' Executa um POST com o conteúdo gerado
        Return clsWebClientService.ExecutaPost(client, "/arquivo/upload", str.ToString, False)

    End Function

#End Region

End Class

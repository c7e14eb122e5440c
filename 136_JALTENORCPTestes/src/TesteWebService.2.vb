' Integration tests that run a municipal accounting record through a remote homologation web
' service, from authentication to the final error check. Each test first gets an authenticated
' WebClient from TestAutenticacaoPadrao and passes that same client to every later call. With that
' client a test uploads files, then sends the record, then polls for the record's result using the
' returned id. Polling lasts until the queue status leaves NAO_PROCESSADO, and the test then
' checks that the server's error text contains an expected message. Error bodies are read by
' trying several JSON shapes in turn, with strict member matching.
Imports System.Net
Imports JALTENOR.CP.Aplicacao
Imports JALTENOR.CP.Dados
Imports Newtonsoft.Json
Imports NUnit.Framework

Partial Public Class TesteWebService

    ''' <summary>
    ''' Caps the polling in TestPesquisaRetorno. With its one-second sleep, 500 tries means about
    ''' 500 seconds of waiting, which is the figure the timeout assert reports.
    ''' </summary>
    Private Const NumeroMaximoTentaticas As Integer = 500
#Region "Teste das 2 Versões"
    ''' <summary>
    ''' Every test builds its WebClient on this address, so all calls go to this one server.
    ''' </summary>
    Private Const BaseAdressHomologacao As String = "http://projeto-esfinge-homologacao.sa-east-1.elasticbeanstalk.com"
#End Region

#Region "Teste dos Guias"
    <Test()>
    Public Sub TestRegistrosContabilMunicipalWebService()
        ' The client returned here carries the authentication headers, and each later service call
        ' in the test reuses it.
        Dim WebClient As WebClient = TestAutenticacaoPadrao() 'Testa se alguma autenticacao padrao funciona
        Dim uploadJson = UploadArquivoJsonPadrao()
        ' The upload must succeed before the record is sent, and the assert stops the test here if
        ' the upload returns nothing.
        Assert.IsNotEmpty(UploadServico.UploadArquivo(WebClient, uploadJson), "Não foi feito o upload do arquivo")
        Dim regisrtoJson As New List(Of RegistroContabilMunicipalDTOJson)
        regisrtoJson.Add(RegistroContabilMunicipalDTOPadrao())
        Dim retorno As RetornoARQJson = RegistroContabilMunicipalServico.EnviarRegistroContabilMunicipal(WebClient, regisrtoJson)
        Assert.IsNotEmpty(retorno.idRetorno, "Não foi feito o envio do Registro Contábil Municipal")
        ' The test passes only when the server rejects the record and its error text contains this
        ' phrase.
        Dim MensagemDeConsultado As String = "Assunto não é permitido para seu tipo de Unidade/Esfera"
        Dim locRetornoTCESucesso = TestPesquisaRetorno(Of RegistroContabilMunicipalDTOJson)(WebClient, retorno, MensagemDeConsultado)
        TestCancelaPadrao(WebClient, locRetornoTCESucesso)
    End Sub

    <Test()>
    Public Sub TestRegistroContabilMunicipalWebServiceComMockDeServico()
        Dim WebClient As WebClient = TestAutenticacaoPadrao() 'Testa se alguma autenticacao padrao funciona
        Dim WebService As New RegistroContabilMunicipalWebService(True) 'Não mudar a linha, está em código de Teste
        Dim dto = WebService.Obter(Nothing, Nothing, Nothing)
        ' Every document of every debt is flattened by SelectMany and uploaded before the record
        ' is sent. If there are no debts or documents, the loop simply does nothing.
        For Each documento In dto.DIVIDAS.SelectMany(Function(d) d.DOCUMENTOS)
            Dim uploadJson = WebService.ObterJsonUploadArquivo(documento)
            Assert.IsNotEmpty(UploadServico.UploadArquivo(WebClient, uploadJson), "Não foi feito o upload do arquivo")
        Next

        Dim lista As New List(Of RegistroContabilMunicipalDTOJson)
        ' The send method takes a list, so the partial JSON built from the same DTO goes in as a
        ' single item.
        lista.Add(WebService.ObterJsonParcial(dto))
        Dim retorno As RetornoARQJson = RegistroContabilMunicipalServico.EnviarRegistroContabilMunicipal(WebClient, lista)
        Assert.IsNotEmpty(retorno.idRetorno, "Não foi feito o envio do Registro Contábil Municipal")
        Dim MensagemDeConsultado As String = "TESTE PRECISA SER TRATADO"
        Dim locRetornoTCESucesso = TestPesquisaRetorno(Of RegistroContabilMunicipalDTOJson)(WebClient, retorno, MensagemDeConsultado)
        TestCancelaPadrao(WebClient, locRetornoTCESucesso)
    End Sub

#End Region

#Region "Testes Padrões"
    Private Function TestAutenticacaoPadrao() As WebClient
        Dim AutenticacaoJson As AutenticacaoJson = AutenticacaoJsonPadrao()
        Dim WebClient As WebClient = WebClientExtension.CriaWebClient(BaseAdressHomologacao)
        AutenticacaoServico.Autentica(WebClient, AutenticacaoJson)
        ' Authentication counts as done only because the client now has at least one header. The
        ' header values are not checked.
        Assert.IsTrue(WebClient.Headers.Count > 0, "Não foi feita a Autenticação do WEB Service")
        Return WebClient
    End Function

    Private Function TestPesquisaRetorno(Of T)(WebClient As WebClient, retornoARQ As RetornoARQJson, mensagemEsperada As String) As RetornoTCESucessoJson
        Dim retornoPesquisa As RetornoTCEJson = RetornoTCEServico.PesquisaRetorno(WebClient, retornoARQ)
        Dim tentativas As Short = 0
        ' Polling continues while there is no result or the status is still NAO_PROCESSADO. For
        ' example, a record processed after three polls leaves the loop with tentativas at 3.
        While tentativas < NumeroMaximoTentaticas AndAlso (retornoPesquisa Is Nothing OrElse retornoPesquisa.statusFila.Equals("NAO_PROCESSADO"))
            tentativas += 1
            Threading.Thread.Sleep(1000)
            retornoPesquisa = RetornoTCEServico.PesquisaRetorno(WebClient, retornoARQ)
        End While
        Assert.IsNotNull(retornoPesquisa, $"Não foi resgatado o retorno do TCE. Id do registro: {retornoARQ.idRetorno}")
        ' Reaching the limit leaves the status at NAO_PROCESSADO, so this assert fails with the
        ' record id.
        Assert.IsFalse(retornoPesquisa.statusFila.Equals("NAO_PROCESSADO"), $"Registro não foi processado em {NumeroMaximoTentaticas} segundos. Id do registro: {retornoARQ.idRetorno}")
        ' A 201 code means the record was accepted, which these tests treat as a failure because
        ' they expect a rejection.
        Assert.IsFalse(retornoPesquisa.codigoStatusResponse.Equals("201"), $"Registro foi transmitido corretamente, verificar possível mudança de regras.")
        Dim msgRetorno As String = ImprimeListaErrosDeResposta(Of T)(retornoPesquisa)
        ' The expected text is matched as a substring of the joined error lines.
        Assert.IsTrue(msgRetorno.Contains(mensagemEsperada), $"Registro obteve o retorno esperado. Mensagem de retorno deveria conter '{mensagemEsperada}' na mensagem, porem foi: {Environment.NewLine}{msgRetorno}")
        Return Nothing
    End Function

    Private Sub TestCancelaPadrao(WebClient As WebClient, locRetornoTCESucesso As RetornoTCESucessoJson)

    End Sub

    Private Function ImprimeListaErrosDeResposta(Of T)(parRespostaErro As RetornoTCEJson) As String
        Dim objRetornoErro As Dominio.EsfingeClassesTransmissao.EsfingeRetornoTransmissaoErro(Of T) = Nothing
        Dim objRetornoValidacoes As Dominio.EsfingeClassesTransmissao.EsfingeRetornoTransmissaoValidacoesCampos = Nothing
        Dim objRetornoErroServidor As Dominio.EsfingeClassesTransmissao.EsfingeRetornoTransmissaoErroServidor = Nothing
        ' Bodies are parsed only for codes 400, 401, 422 and 500. A 404 gets fixed text, and any
        ' other code returns an empty string. The body shapes are tried in order: generic error,
        ' then field validations, then server error, and the first one that deserializes wins.
        If parRespostaErro.codigoStatusResponse.Equals("400") OrElse parRespostaErro.codigoStatusResponse.Equals("401") OrElse parRespostaErro.codigoStatusResponse.Equals("422") OrElse parRespostaErro.codigoStatusResponse.Equals("500") Then
            'Caso de erros de Restrições de Contrato!
            If TryDeserializeObject(parRespostaErro.bodyResponse, objRetornoErro) Then
                ' Within the generic shape, the objetoErro list is used before the erros list, and
                ' mensagem is the fallback. Lists are joined one item per line.
                If objRetornoErro.objetoErro IsNot Nothing AndAlso objRetornoErro.objetoErro.Count > 0 Then
                    Return Join(Linq.Enumerable.ToArray(Linq.Enumerable.Select(objRetornoErro.objetoErro, Function(a) a.ToString())), Environment.NewLine)
                ElseIf objRetornoErro.erros IsNot Nothing AndAlso objRetornoErro.erros.Count > 0 Then
                    Return Join(Linq.Enumerable.ToArray(Linq.Enumerable.Select(objRetornoErro.erros, Function(a) a.ToString())), Environment.NewLine)
                Else
                    Return objRetornoErro.mensagem
                End If
            ElseIf TryDeserializeObject(parRespostaErro.bodyResponse, objRetornoValidacoes) Then
                Return Join(Linq.Enumerable.ToArray(Linq.Enumerable.Select(objRetornoValidacoes.mensagenValidacaoCampos, Function(a) a.ToString())), Environment.NewLine)
            ElseIf TryDeserializeObject(parRespostaErro.bodyResponse, objRetornoErroServidor) Then
                Return objRetornoErroServidor.error_
            End If
        ElseIf parRespostaErro.codigoStatusResponse.Equals("404") Then
            Return "End-Point do serviço não encontrado"
        End If
        Return ""
    End Function

    Private Function TryDeserializeObject(Of T)(JSon As String, ByRef objeto As T) As Boolean
        Try
            ' MissingMemberHandling.Error makes deserialization throw when the JSON has a property
            ' the target type lacks. A body of another shape therefore fails here, so the next
            ' candidate is tried instead of matching with empty fields.
            Dim settings As New JsonSerializerSettings With {.MissingMemberHandling = MissingMemberHandling.Error}
            objeto = JsonConvert.DeserializeObject(Of T)(JSon, settings)
            Return True
        Catch ex As Exception
            ' On failure the ByRef target is reset, so callers never keep a partly filled object.
            objeto = Nothing
            Return False
        End Try
    End Function

    Private Function CancelarJsonPadrao() As CancelarJson
        Return New CancelarJson("0", "Justificativa Teste")
    End Function

    Private Function AutenticacaoJsonPadrao() As AutenticacaoJson
        ' These fixed values are sent by every test that authenticates.
        Return New AutenticacaoJson("29009", "Teste Empresa", "Teste Software", "00000000000", "<senha>")
    End Function
#End Region

End Class

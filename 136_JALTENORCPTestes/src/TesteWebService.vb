' Runs each kind of submission to the homologation web service end to end, one region per kind:
' AlteracoesOrcamentarias, LOA, Plano Plurianual and its Alteração, Empenho, Liquidação,
' Sub-Empenho, Pagamento, the Estorno of each of those four, and Gestão Fiscal. Every test follows
' one fixed order of calls: it gets an authenticated WebClient from TestAutenticacaoPadrao, builds
' a JSON payload, posts it through the matching static Servico class, and asserts that idRetorno
' is not empty. It then passes that result and a text to TestPesquisaRetorno, and finally hands
' the RetornoTCESucessoJson it returns to TestCancelaPadrao. The WebClient is the only state
' carried from step to step, and each test creates its own, so tests share nothing at run time.
' Each region pairs a plain test, whose payload comes from a *Padrao helper of this partial class,
' with a ComMockDeServico test whose payload is built by an application-layer WebService class
' through Obter and ObterJson.
Imports JALTENOR.CP.Aplicacao
Imports JALTENOR.CP.Dados
Imports NUnit.Framework
Imports System.Net
Imports JALTENOR.CP.Dominio

<TestFixture()>
Partial Public Class TesteWebService

   ''' <summary>
   ''' Compile-time constant holding the homologation base address; with no As clause, its type is
   ''' inferred as String from the literal.
   ''' </summary>
   Const BaseAdressHomologacao = "http://servico-teste.example"
   '<summary>
   '   Em vezes que servem para homologação, normalmente só é preciso manter a conexão com o web service
   '   Para isso usamos o WebClient que já contém os cookies
   '</summary>

#Region "AlteracoesOrcamentarias"

   ''' <summary>
   ''' Plain variant: a default file built by UploadArquivoJsonPadrao is uploaded and must come back
   ''' with an ID before any alteração is sent, and the payload itself comes from
   ''' AlteracoesOrcamentariaDTOPadrao.
   ''' </summary>
   <Test()>
   Public Sub TestAlteracaoOrcamentariaWebService()
      ' A fresh authenticated WebClient for this test only; because the note above says it keeps
      ' the cookies, this same instance is passed to every later call so they all run in one
      ' session.
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim uploadArquivoJson As UploadArquivoJson = UploadArquivoJsonPadrao()
      ' UploadArquivo posts the upload payload over the shared WebClient and returns, as a String,
      ' the ID the service gave the file.
      Dim IdArquivoUpload As String = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
      ' NUnit's Assert.IsNotEmpty throws when the string is empty, which ends the test here, so
      ' the alteração is never sent after a failed upload.
      Assert.IsNotEmpty(IdArquivoUpload, "Não foi feito o upload do arquivo")

      Dim alteracoesOrcamentariasJson As AlteracoesOrcamentariasDTOJson = AlteracoesOrcamentariaDTOPadrao()

      ' Posts the payload and returns a RetornoARQJson; only its idRetorno is checked before the
      ' whole object is handed to the query step.
      Dim retornoARQAlteracoesOrcamentarias As RetornoARQJson = AlteracoesOrcamentariasServico.AlteracoesOrcamentarias(webClient, alteracoesOrcamentariasJson)
      Assert.IsNotEmpty(retornoARQAlteracoesOrcamentarias.idRetorno, "Não foi feito o envio da alteração Orçamentária")
      ' Despite its name, Servico holds the text handed to TestPesquisaRetorno. This plain test
      ' passes the Unidade/Esfera message, while its mock variant below passes a different
      ' literal.
      Dim Servico = "Assunto não é permitido para seu tipo de Unidade/Esfera"
      ' The type argument names the payload type sent above. The helper gets the same WebClient,
      ' the submission result and the text, and returns the RetornoTCESucessoJson that the cancel
      ' step needs.
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of AlteracoesOrcamentariasDTOJson)(webClient, retornoARQAlteracoesOrcamentarias, Servico)

      ' Always the last step, because it consumes the query helper's result; when any assertion
      ' above fails, NUnit aborts the test and this call is not reached.
      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Mock-service variant: the payload is assembled by AlteracaoOrcamentariaWebService from a view
   ''' model rather than by a default helper, so Obter, ObterJsonUploadArquivo and ObterJson are all
   ''' run against the real upload and submission endpoints.
   ''' </summary>
   <Test()>
   Public Sub TestAlteracaoOrcamentariaWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      ' Every ComMockDeServico test builds its WebService class this way, with True as the only
      ' constructor argument.
      Dim Servico As New AlteracaoOrcamentariaWebService(True)
      ' Obter(0, Nothing, Nothing) produces the view model whose DOCUMENTO_ALTERACAO_ORCAMENTARIA
      ' entries drive the upload loop below.
      Dim alteracaoOrcamentariaWebServiceViewModel As AlteracaoOrcamentariaWebServiceViewModel = Servico.Obter(0, Nothing, Nothing)

      ' One upload per document entry, each checked on its own. When the list is empty the loop
      ' does nothing and the flow moves straight on to ObterJson.
      For Each ArquivoViewModel As ArquivoViewModel In alteracaoOrcamentariaWebServiceViewModel.DOCUMENTO_ALTERACAO_ORCAMENTARIA
         Dim uploadArquivoJson As UploadArquivoJson = Servico.ObterJsonUploadArquivo(ArquivoViewModel)
         ' The returned ID is written onto the entry itself, which changes the view model in
         ' place; ObterJson later receives this same view model, so every entry already carries
         ' its ID_ARQUIVO by then.
         ArquivoViewModel.ID_ARQUIVO = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
         Assert.IsNotEmpty(ArquivoViewModel.ID_ARQUIVO, "Não foi feito o upload do arquivo")
      Next

      ' Comes after the loop so that the view model it turns into JSON already holds every
      ' uploaded ID; moving it above the loop would hand it entries with no ID_ARQUIVO set.
      Dim alteracoesOrcamentariasJson As AlteracoesOrcamentariasDTOJson = Servico.ObterJson(alteracaoOrcamentariaWebServiceViewModel)
      Dim retornoARQAlteracoesOrcamentarias As RetornoARQJson = AlteracoesOrcamentariasServico.AlteracoesOrcamentarias(webClient, alteracoesOrcamentariasJson)
      Assert.IsNotEmpty(retornoARQAlteracoesOrcamentarias.idRetorno, "Não foi feito o envio da alteração Orçamentária")
      ' Same literal as in the LOA, Plano Plurianual, Alteração do Plano Plurianual, Pagamento
      ' Empenho and Gestão Fiscal mock tests; it is passed on unchanged to TestPesquisaRetorno.
      Dim Retorno = "TESTE PRECISA SER TRATADO"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of AlteracoesOrcamentariasDTOJson)(webClient, retornoARQAlteracoesOrcamentarias, Retorno)

      ' Cancels using the RetornoTCESucessoJson from the query step, exactly as in the plain
      ' variant.
      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "LOA - Lei Orçamentária Anual"

   ''' <summary>
   ''' Same sequence as the plain alteração test, but LOALeiOrcamentariaAnualDTOPadrao builds the
   ''' payload and LOALeiOrcamentariaAnualServico sends it; the result variable keeps the alteração
   ''' name yet holds the LOA result.
   ''' </summary>
   <Test()>
   Public Sub TestLOALeiOrcamentariaAnualWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim uploadArquivoJson As UploadArquivoJson = UploadArquivoJsonPadrao()
      Dim IdArquivoUpload As String = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
      Assert.IsNotEmpty(IdArquivoUpload, "Não foi feito o upload do arquivo")

      Dim LOALeiOrcamentariaAnualDTOJson As LOALeiOrcamentariaAnualDTOJson = LOALeiOrcamentariaAnualDTOPadrao()

      ' The RetornoARQJson returned here is what the query helper is given three lines below,
      ' together with the Unidade/Esfera text.
      Dim retornoARQAlteracoesOrcamentarias As RetornoARQJson = LOALeiOrcamentariaAnualServico.LOALeiOrcamentariaAnual(webClient, LOALeiOrcamentariaAnualDTOJson)
      Assert.IsNotEmpty(retornoARQAlteracoesOrcamentarias.idRetorno, "Não foi feito o envio da LOA - Lei Orçamentária Anual")
      Dim Servico = "Assunto não é permitido para seu tipo de Unidade/Esfera"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of LOALeiOrcamentariaAnualDTOJson)(webClient, retornoARQAlteracoesOrcamentarias, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

   ''' <summary>
   ''' LOA mock variant: Obter takes three arguments, as in the alteração mock, and the documents to
   ''' upload are the ArquivoLOAViewModel entries of DOCUMENTO_LOA.
   ''' </summary>
   <Test()>
   Public Sub TestLOALeiOrcamentariaAnualWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New LOALeiOrcamentariaAnualWebService(True)
      Dim aLOALeiOrcamentariaAnualWebServiceViewModel As LOALeiOrcamentariaAnualWebServiceViewModel = Servico.Obter(0, Nothing, Nothing)

      For Each ArquivoLOAViewModel As ArquivoLOAViewModel In aLOALeiOrcamentariaAnualWebServiceViewModel.DOCUMENTO_LOA
         Dim uploadArquivoJson As UploadArquivoJson = Servico.ObterJsonUploadArquivo(ArquivoLOAViewModel)
         ' Stores the uploaded ID on the ArquivoLOAViewModel entry so the later ObterJson call
         ' sees it through the same view model.
         ArquivoLOAViewModel.ID_ARQUIVO = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
         Assert.IsNotEmpty(ArquivoLOAViewModel.ID_ARQUIVO, "Não foi feito o upload do arquivo")
      Next

      ' Built only after all DOCUMENTO_LOA uploads have succeeded, because an empty ID fails the
      ' assertion inside the loop and ends the test first.
      Dim LOALeiOrcamentariaAnualDTOJson As LOALeiOrcamentariaAnualDTOJson = Servico.ObterJson(aLOALeiOrcamentariaAnualWebServiceViewModel)

      Dim retornoARQAlteracoesOrcamentarias As RetornoARQJson = LOALeiOrcamentariaAnualServico.LOALeiOrcamentariaAnual(webClient, LOALeiOrcamentariaAnualDTOJson)

      Assert.IsNotEmpty(retornoARQAlteracoesOrcamentarias.idRetorno, "Não foi feito o envio do LOA - Lei Orçamentária Anual")
      Dim Retorno = "TESTE PRECISA SER TRATADO"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of LOALeiOrcamentariaAnualDTOJson)(webClient, retornoARQAlteracoesOrcamentarias, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Plano Plurianual"

   ''' <summary>
   ''' Plano Plurianual plain variant: default upload, then a payload from PlanoPluriAnualDTOPadrao
   ''' sent through PlanoPluriAnualServico, then the query with the Unidade/Esfera text and the
   ''' cancel step.
   ''' </summary>
   <Test()>
   Public Sub TestPlanoPluriAnualWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim uploadArquivoJson As UploadArquivoJson = UploadArquivoJsonPadrao()
      Dim IdArquivoUpload As String = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
      Assert.IsNotEmpty(IdArquivoUpload, "Não foi feito o upload do arquivo")

      Dim PlanoPluriAnualDTOJson As PlanoPluriAnualDTOJson = PlanoPluriAnualDTOPadrao()

      ' The returned RetornoARQJson must carry a non-empty idRetorno for the test to continue to
      ' the query and the cancel step.
      Dim retornoARQPlanoPluriAnual As RetornoARQJson = PlanoPluriAnualServico.PlanoPluriAnual(webClient, PlanoPluriAnualDTOJson)
      Assert.IsNotEmpty(retornoARQPlanoPluriAnual.idRetorno, "Não foi feito o envio do PPA - Plano Plurianual")
      Dim Servico = "Assunto não é permitido para seu tipo de Unidade/Esfera"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of PlanoPluriAnualDTOJson)(webClient, retornoARQPlanoPluriAnual, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Plano Plurianual mock variant: Obter takes only two arguments here, and the upload loop walks
   ''' DOCUMENTO_PPA, whose items are DocumentoPPAViewModel.
   ''' </summary>
   <Test()>
   Public Sub TestPlanoPluriAnualWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New PlanoPluriAnualWebService(True)
      Dim aPlanoPluriAnualWebServiceViewModel As PlanoPluriAnualWebServiceViewModel = Servico.Obter(0, Nothing)

      For Each ArquivoPlanoPluriAnualWebService As DocumentoPPAViewModel In aPlanoPluriAnualWebServiceViewModel.DOCUMENTO_PPA
         Dim uploadArquivoJson As UploadArquivoJson = Servico.ObterJsonUploadArquivo(ArquivoPlanoPluriAnualWebService)
         ' Each DocumentoPPAViewModel receives its own ID here, so N documents mean N upload calls
         ' over the same WebClient before ObterJson runs.
         ArquivoPlanoPluriAnualWebService.ID_ARQUIVO = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
         Assert.IsNotEmpty(ArquivoPlanoPluriAnualWebService.ID_ARQUIVO, "Não foi feito o upload do arquivo")
      Next

      Dim PlanoPluriAnualDTOJson As PlanoPluriAnualDTOJson = Servico.ObterJson(aPlanoPluriAnualWebServiceViewModel)

      Dim retornoARQPlanoPluriAnul As RetornoARQJson = PlanoPluriAnualServico.PlanoPluriAnual(webClient, PlanoPluriAnualDTOJson)

      Assert.IsNotEmpty(retornoARQPlanoPluriAnul.idRetorno, "Não foi feito o envio do PPA - Plano Plurianual")
      Dim Retorno = "TESTE PRECISA SER TRATADO"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of PlanoPluriAnualDTOJson)(webClient, retornoARQPlanoPluriAnul, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Plano Pluri Anual- Alteração"

   ''' <summary>
   ''' Alteração do Plano Plurianual plain variant: AlteracaoPlanoPluriAnualDTOPadrao builds the
   ''' payload and AlteracaoPlanoPluriAnualServico posts it, after the same default upload as the
   ''' other plan tests.
   ''' </summary>
   <Test()>
   Public Sub TestAlteracaoPlanoPluriAnualWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim uploadArquivoJson As UploadArquivoJson = UploadArquivoJsonPadrao()
      Dim IdArquivoUpload As String = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
      Assert.IsNotEmpty(IdArquivoUpload, "Não foi feito o upload do arquivo")

      Dim AlteracaoPlanoPluriAnualDTOJson As AlteracaoPlanoPluriAnualDTOJson = AlteracaoPlanoPluriAnualDTOPadrao()

      Dim retornoARQAlteracaoPlanoPluriAnual As RetornoARQJson = AlteracaoPlanoPluriAnualServico.AlteracaoPlanoPluriAnual(webClient, AlteracaoPlanoPluriAnualDTOJson)
      Assert.IsNotEmpty(retornoARQAlteracaoPlanoPluriAnual.idRetorno, "Não foi feito o envio do PPA - Plano Plurianual")
      Dim Servico = "Assunto não é permitido para seu tipo de Unidade/Esfera"
      ' Here the type argument given to the query helper is PlanoPluriAnualDTOJson, while the
      ' payload posted above is an AlteracaoPlanoPluriAnualDTOJson.
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of PlanoPluriAnualDTOJson)(webClient, retornoARQAlteracaoPlanoPluriAnual, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Alteração do Plano Plurianual mock variant: Obter takes two arguments, and the documents come
   ''' from ALTERACAO_DOCUMENTO; the loop variable keeps the PPA name, but each item is an
   ''' AlteracaoDocumentoPPAViewModel.
   ''' </summary>
   <Test()>
   Public Sub TestAlteracaoPlanoPluriAnualWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New AlteracaoPlanoPluriAnualWebService(True)
      Dim aPlanoPluriAnualWebServiceViewModel As AlteracaoPlanoPluriAnualWebServiceViewModel = Servico.Obter(0, Nothing)

      For Each ArquivoPlanoPluriAnualWebService As AlteracaoDocumentoPPAViewModel In aPlanoPluriAnualWebServiceViewModel.ALTERACAO_DOCUMENTO
         Dim uploadArquivoJson As UploadArquivoJson = Servico.ObterJsonUploadArquivo(ArquivoPlanoPluriAnualWebService)
         ArquivoPlanoPluriAnualWebService.ID_ARQUIVO = UploadServico.UploadArquivo(webClient, uploadArquivoJson)
         Assert.IsNotEmpty(ArquivoPlanoPluriAnualWebService.ID_ARQUIVO, "Não foi feito o upload do arquivo")
      Next

      ' The view model passed here is the one whose ALTERACAO_DOCUMENTO entries were just given
      ' their uploaded IDs.
      Dim AlteracaoPlanoPluriAnualDTOJson As AlteracaoPlanoPluriAnualDTOJson = Servico.ObterJson(aPlanoPluriAnualWebServiceViewModel)

      Dim retornoARQPlanoPluriAnul As RetornoARQJson = AlteracaoPlanoPluriAnualServico.AlteracaoPlanoPluriAnual(webClient, AlteracaoPlanoPluriAnualDTOJson)

      Assert.IsNotEmpty(retornoARQPlanoPluriAnul.idRetorno, "Não foi feito o envio do PPA - Plano Plurianual")
      Dim Retorno = "TESTE PRECISA SER TRATADO"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of AlteracaoPlanoPluriAnualDTOJson)(webClient, retornoARQPlanoPluriAnul, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub


#End Region

#Region "Empenho"

   ''' <summary>
   ''' From this region to the end of the class no test uploads a file: each goes authenticate,
   ''' build the payload, send, check idRetorno, query and cancel. The sender is named
   ''' EmepnhoServico, as written.
   ''' </summary>
   <Test()>
   Public Sub TestEmpenhoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim EmpenhoDTOJson As EmpenhoJson = EmpenhoPadrao()

      Dim retornoARQEmpenho As RetornoARQJson = EmepnhoServico.Empenho(webClient, EmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEmpenho.idRetorno, "Não foi feito o envio do Empenho")
      ' The plain Empenho test passes the Restricao text, which no other test uses.
      Dim Servico = "Restricao: Execução Orçamentária"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EmpenhoJson)(webClient, retornoARQEmpenho, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Empenho mock variant: there are no documents, so the view model goes straight from Obter to
   ''' ObterJson with no loop in between.
   ''' </summary>
   <Test()>
   Public Sub TestEmpenhoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New EmpenhoWebService(True)
      ' Obter here takes four arguments, three zeros followed by Nothing.
      Dim EmpenhoWebServiceViewModel As EmpenhoWebServiceViewModel = Servico.Obter(0, 0, 0, Nothing)

      Dim EmpenhoDTOJson As EmpenhoJson = Servico.ObterJson(EmpenhoWebServiceViewModel)
      Dim retornoARQEmpenho As RetornoARQJson = EmepnhoServico.Empenho(webClient, EmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEmpenho.idRetorno, "Não foi feito o envio da alteração Orçamentária")
      ' Unlike the plain test's Restricao text, this variant passes the CON063 text to the query
      ' helper.
      Dim Retorno = "Execução Orçamentária - CON063"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EmpenhoJson)(webClient, retornoARQEmpenho, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Estorno Empenho"

   ''' <summary>
   ''' Estorno Empenho plain variant: payload from EstornoEmpenhoPadrao, sent through
   ''' EstornoEmpenhoServico, with no upload step.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoEmpenhoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim EstornoEmpenhoDTOJson As EstornoEmpenhoJson = EstornoEmpenhoPadrao()

      Dim retornoARQEstornoEmpenho As RetornoARQJson = EstornoEmpenhoServico.EstornoEmpenho(webClient, EstornoEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoEmpenho.idRetorno, "Não foi feito o envio do Estorno do Empenho")
      ' The Categoria 4, Empenho não cadastrado text is shared by both Estorno Empenho,
      ' Liquidação, Sub-Empenho and Estorno Sub-Empenho tests and by the plain Pagamento Empenho
      ' test.
      Dim Servico = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoEmpenhoJson)(webClient, retornoARQEstornoEmpenho, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Estorno Empenho mock variant: all three Obter arguments are Nothing, and the local named
   ''' EmpenhoDTOJson holds an EstornoEmpenhoJson.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoEmpenhoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New EstornoEmpenhoWebService(True)
      Dim EstornoEmpenhoWebServiceViewModel As EstornoEmpenhoWebServiceViewModel = Servico.Obter(Nothing, Nothing, Nothing)

      Dim EmpenhoDTOJson As EstornoEmpenhoJson = Servico.ObterJson(EstornoEmpenhoWebServiceViewModel)
      Dim retornoARQEstornoEmpenho As RetornoARQJson = EstornoEmpenhoServico.EstornoEmpenho(webClient, EmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoEmpenho.idRetorno, "Não foi feito o envio da alteração Orçamentária")
      Dim Retorno = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoEmpenhoJson)(webClient, retornoARQEstornoEmpenho, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Liquidação"

   ''' <summary>
   ''' Liquidação plain variant: LiquidacaoPadrao builds the payload and LiquidacaoServico sends it,
   ''' followed by the usual idRetorno check, query and cancel.
   ''' </summary>
   <Test()>
   Public Sub TestLiquidacaoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim LiquidacaoDTOJson As LiquidacaoJson = LiquidacaoPadrao()

      Dim retornoARQLiquidacao As RetornoARQJson = LiquidacaoServico.Liquidacao(webClient, LiquidacaoDTOJson)
      Assert.IsNotEmpty(retornoARQLiquidacao.idRetorno, "Não foi feito o envio da Liquidação")
      Dim Servico = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of LiquidacaoJson)(webClient, retornoARQLiquidacao, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Liquidação mock variant: Obter takes six arguments, a String literal followed by five
   ''' Nothing, the same shape used by the Estorno da Liquidação and Estorno Pagamento mocks.
   ''' </summary>
   <Test()>
   Public Sub TestLiquidacaoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New LiquidacaoWebService(True)
      Dim LiquidacaoWebServiceViewModel As LiquidacaoWebServiceViewModel = Servico.Obter("", Nothing, Nothing, Nothing, Nothing, Nothing)

      ' The local is named EmpenhoDTOJson but its type is LiquidacaoJson, which is what
      ' LiquidacaoServico.Liquidacao receives.
      Dim EmpenhoDTOJson As LiquidacaoJson = Servico.ObterJson(LiquidacaoWebServiceViewModel)
      Dim retornoARQLiquidacao As RetornoARQJson = LiquidacaoServico.Liquidacao(webClient, EmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQLiquidacao.idRetorno, "Não foi feito o envio da Liquidação")
      Dim Retorno = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of LiquidacaoJson)(webClient, retornoARQLiquidacao, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Estorno da Liquidação"

   ''' <summary>
   ''' Estorno da Liquidação plain variant: payload from EstornoLiquidacaoPadrao, sent through
   ''' EstornoLiquidacaoServico.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoLiquidacaooWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim EstornoLiquidacaoDTOJson As EstornoLiquidacaoJson = EstornoLiquidacaoPadrao()

      Dim retornoARQEstornoLiquidacao As RetornoARQJson = EstornoLiquidacaoServico.EstornoLiquidacao(webClient, EstornoLiquidacaoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoLiquidacao.idRetorno, "Não foi feito o envio do Estorno da Liquidação")
      ' Only this region's two tests pass the Liquidação não cadastrada text; every other
      ' Categoria 4 text names Empenho.
      Dim Servico = "Categoria: 4 - Liquidação não cadastrada."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoLiquidacaoJson)(webClient, retornoARQEstornoLiquidacao, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Estorno da Liquidação mock variant: Obter has the same six-argument shape as the Liquidação
   ''' mock, and its result goes straight to ObterJson.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoLiquidacaoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New EstornoLiquidacaoWebService(True)
      Dim EstornoLiquidacaoWebServiceViewModel As EstornoLiquidacaoWebServiceViewModel = Servico.Obter("", Nothing, Nothing, Nothing, Nothing, Nothing)

      Dim EstornoLiquidacaoDTOJson As EstornoLiquidacaoJson = Servico.ObterJson(EstornoLiquidacaoWebServiceViewModel)
      Dim retornoARQEstornoLiquidacao As RetornoARQJson = EstornoLiquidacaoServico.EstornoLiquidacao(webClient, EstornoLiquidacaoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoLiquidacao.idRetorno, "Não foi feito o envio da Liquidação")
      Dim Retorno = "Categoria: 4 - Liquidação não cadastrada."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoLiquidacaoJson)(webClient, retornoARQEstornoLiquidacao, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Sub-Empenho"

   ''' <summary>
   ''' Sub-Empenho plain variant: SubEmpenhoPadrao builds the payload and
   ''' SubEmpenhoServico.SubEmpenho sends it.
   ''' </summary>
   <Test()>
   Public Sub TestSubEmpenhoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim SubEmpenhoDTOJson As SubEmpenhoJson = SubEmpenhoPadrao()

      Dim retornoARQSubEmpenho As RetornoARQJson = SubEmpenhoServico.SubEmpenho(webClient, SubEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQSubEmpenho.idRetorno, "Não foi feito o envio do SubEmpenho")
      Dim Servico = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of SubEmpenhoJson)(webClient, retornoARQSubEmpenho, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Sub-Empenho mock variant: the builder class is spelled SubempenhoWebService, with a
   ''' lower-case e, while the sender is SubEmpenhoServico.
   ''' </summary>
   <Test()>
   Public Sub TestSubEmpenhoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New SubempenhoWebService(True)
      Dim SubEmpenhoWebServiceViewModel As SubempenhoWebServiceViewModel = Servico.Obter(Nothing, Nothing, Nothing)

      ' The local named LiquidacaoDTOJson actually holds the SubEmpenhoJson produced by ObterJson.
      Dim LiquidacaoDTOJson As SubEmpenhoJson = Servico.ObterJson(SubEmpenhoWebServiceViewModel)
      Dim retornoARQSubEmpenho As RetornoARQJson = SubEmpenhoServico.SubEmpenho(webClient, LiquidacaoDTOJson)
      Assert.IsNotEmpty(retornoARQSubEmpenho.idRetorno, "Não foi feito o envio da Liquidação")
      Dim Retorno = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of SubEmpenhoJson)(webClient, retornoARQSubEmpenho, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Estorno Sub-Empenho"

   ''' <summary>
   ''' Estorno Sub-Empenho plain variant: payload from EstornoSubEmpenhoPadrao, sent through
   ''' EstornoSubEmpenhoServico, then query and cancel as usual.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoSubEmpenhoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim EstornoSubEmpenhoDTOJson As EstornoSubEmpenhoJson = EstornoSubEmpenhoPadrao()

      Dim retornoARQEstornoSubEmpenho As RetornoARQJson = EstornoSubEmpenhoServico.EstornoSubEmpenho(webClient, EstornoSubEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoSubEmpenho.idRetorno, "Não foi feito o envio do Estorno do SubEmpenho")
      Dim Servico = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoSubEmpenhoJson)(webClient, retornoARQEstornoSubEmpenho, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Estorno Sub-Empenho mock variant: Obter takes three Nothing arguments, like the Estorno
   ''' Empenho and Sub-Empenho mocks.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoSubEmpenhoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New EstornoSubEmpenhoWebService(True)
      Dim EstornoSubEmpenhoWebServiceViewModel As EstornoSubEmpenhoWebServiceViewModel = Servico.Obter(Nothing, Nothing, Nothing)

      Dim EstornoSubEmpenhoDTOJson As EstornoSubEmpenhoJson = Servico.ObterJson(EstornoSubEmpenhoWebServiceViewModel)
      Dim retornoARQEstornoSubEmpenho As RetornoARQJson = EstornoSubEmpenhoServico.EstornoSubEmpenho(webClient, EstornoSubEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoSubEmpenho.idRetorno, "Não foi feito o envio da alteração Orçamentária")
      Dim Retorno = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoSubEmpenhoJson)(webClient, retornoARQEstornoSubEmpenho, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Pagamento Empenho"

   ''' <summary>
   ''' Pagamento Empenho plain variant: PagamentoEmpenhoPadrao builds the payload and
   ''' PagamentoEmpenhoServico posts it.
   ''' </summary>
   <Test()>
   Public Sub TestPagamentoEmpenhoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim PagamentoEmpenhoDTOJson As PagamentoEmpenhoJson = PagamentoEmpenhoPadrao()

      Dim retornoARQPagamentoEmpenho As RetornoARQJson = PagamentoEmpenhoServico.PagamentoEmpenho(webClient, PagamentoEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQPagamentoEmpenho.idRetorno, "Não foi feito o envio do Pagamento do Empenho")
      Dim Servico = "Categoria: 4 - Empenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of PagamentoEmpenhoJson)(webClient, retornoARQPagamentoEmpenho, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Pagamento Empenho mock variant: unlike its plain test, it passes the shared mock literal
   ''' instead of the Categoria 4 text.
   ''' </summary>
   <Test()>
   Public Sub TestPagamentoEmpenhoWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New PagamentoEmpenhoWebService(True)
      ' At nine arguments, a String literal followed by eight Nothing, this is the longest Obter
      ' call in the class.
      Dim PagamentoEmpenhoWebServiceViewModel As PagamentoEmpenhoWebServiceViewModel = Servico.Obter("", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

      Dim PagamentoEmpenhoDTOJson As PagamentoEmpenhoJson = Servico.ObterJson(PagamentoEmpenhoWebServiceViewModel)
      Dim retornoARQPagamentoEmpenho As RetornoARQJson = PagamentoEmpenhoServico.PagamentoEmpenho(webClient, PagamentoEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQPagamentoEmpenho.idRetorno, "Não foi feito o envio da Liquidação")
      Dim Retorno = "TESTE PRECISA SER TRATADO"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of PagamentoEmpenhoJson)(webClient, retornoARQPagamentoEmpenho, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Estorno Pagamento Empenho"

   ''' <summary>
   ''' Estorno Pagamento Empenho plain variant: payload from EstornoPagamentoEmpenhoPadrao, sent
   ''' through EstornoPagamentoEmpenhoServico.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoPagamentoEmpenhoWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim EstornoEmpenhoDTOJson As EstornoPagamentoEmpenhoJson = EstornoPagamentoEmpenhoPadrao()

      Dim retornoARQEstornoEmpenho As RetornoARQJson = EstornoPagamentoEmpenhoServico.EstornoPagamentoEmpenho(webClient, EstornoEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoEmpenho.idRetorno, "Não foi feito o envio do Estorno do Pagamento do Empenho")
      ' Both tests in this region pass the Categoria 0 text naming Empenho/Subempenho; every other
      ' Categoria text uses 4.
      Dim Servico = "Categoria: 0 - Empenho/Subempenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoPagamentoEmpenhoJson)(webClient, retornoARQEstornoEmpenho, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Estorno Pagamento mock variant: the method name has no Com before MockDeServico, and the
   ''' builder is EstornoPagamentoWebService while the sender is EstornoPagamentoEmpenhoServico.
   ''' </summary>
   <Test()>
   Public Sub TestEstornoPagamentoEmpenhoWebServiceMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New EstornoPagamentoWebService(True)
      ' Same six-argument Obter shape as the Liquidação mocks: a String literal followed by five
      ' Nothing.
      Dim EstornoPagamentoWebServiceViewModel As EstornoPagamentoWebServiceViewModel = Servico.Obter("", Nothing, Nothing, Nothing, Nothing, Nothing)

      Dim EstornoEmpenhoDTOJson As EstornoPagamentoEmpenhoJson = Servico.ObterJson(EstornoPagamentoWebServiceViewModel)
      Dim retornoARQEstornoEmpenho As RetornoARQJson = EstornoPagamentoEmpenhoServico.EstornoPagamentoEmpenho(webClient, EstornoEmpenhoDTOJson)
      Assert.IsNotEmpty(retornoARQEstornoEmpenho.idRetorno, "Não foi feito o envio da Liquidação")
      Dim Retorno = "Categoria: 0 - Empenho/Subempenho não cadastrado."
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of EstornoPagamentoEmpenhoJson)(webClient, retornoARQEstornoEmpenho, Retorno)

      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

#Region "Gestao Fiscal"

   ''' <summary>
   ''' Gestão Fiscal plain variant: GestaoFiscalDTOPadrao builds the payload and GestaoFiscalServico
   ''' sends it, with no upload and the Unidade/Esfera text for the query.
   ''' </summary>
   <Test()>
   Public Sub TestGestaoFiscalWebService()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim GestaoFiscalDTOJson As GestaoFiscalDTOJson = GestaoFiscalDTOPadrao()

      Dim retornoARQGestaoFiscal As RetornoARQJson = GestaoFiscalServico.GestaoFiscal(webClient, GestaoFiscalDTOJson)
      Assert.IsNotEmpty(retornoARQGestaoFiscal.idRetorno, "Não foi feito o envio da Gestão Fiscal")
      Dim Servico = "Assunto não é permitido para seu tipo de Unidade/Esfera"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of GestaoFiscalDTOJson)(webClient, retornoARQGestaoFiscal, Servico)

      TestCancelaPadrao(webClient, RetornoTeste)

   End Sub

   ''' <summary>
   ''' Gestão Fiscal mock variant: Obter(0, Nothing) yields the view model, ObterJson turns it into
   ''' the payload, and no documents are uploaded.
   ''' </summary>
   <Test()>
   Public Sub TestGestaoFiscalWebServiceComMockDeServico()
      Dim webClient As WebClient = TestAutenticacaoPadrao()

      Dim Servico As New GestaoFiscalWebService(True)
      Dim GestaoFiscalWebServiceViewModel As GestaoFiscalWebServiceViewModel = Servico.Obter(0, Nothing)

      Dim GestaoFiscalDTOJson As GestaoFiscalDTOJson = Servico.ObterJson(GestaoFiscalWebServiceViewModel)
      Dim retornoARQGestaoFiscal As RetornoARQJson = GestaoFiscalServico.GestaoFiscal(webClient, GestaoFiscalDTOJson)

      Assert.IsNotEmpty(retornoARQGestaoFiscal.idRetorno, "Não foi feito o envio da Gestão Fiscal")
      ' The last test to pass the shared mock literal, here under the name RetornoVerificar.
      Dim RetornoVerificar = "TESTE PRECISA SER TRATADO"
      Dim RetornoTeste As RetornoTCESucessoJson = TestPesquisaRetorno(Of GestaoFiscalDTOJson)(webClient, retornoARQGestaoFiscal, RetornoVerificar)

      ' As in every test, cancelling is the final step and depends on the value
      ' TestPesquisaRetorno returned.
      TestCancelaPadrao(webClient, RetornoTeste)
   End Sub

#End Region

End Class

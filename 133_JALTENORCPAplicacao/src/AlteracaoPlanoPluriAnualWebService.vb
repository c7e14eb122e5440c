' Reads the change records tied to one legal-basis id from the database and turns them into a JSON
' payload, in two separate passes. Obter makes six DAO reads: one header and five change lists. It
' maps each DTO list to view models, and for each document it loads the file bytes from file
' storage. ObterJson takes such a view model, maps each list to its JSON type, then copies the
' header fields and the record counts. ObterJsonUploadArquivo packages one document for a separate
' upload. Programs, actions, physical goals and publicity go through AutoMapper, while documents
' are copied by hand in both directions.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports System.Configuration
Imports VBLibrary
Imports CP.Geral

Public Class AlteracaoPlanoPluriAnualWebService

    ''' <summary>
    ''' Name passed to DaoFactories.GetFactory. It is only read inside the constructor.
    ''' </summary>
    Private provider As String
    Private factory As IDaoFactory
    ''' <summary>
    ''' The DAO behind every database read in Obter. The constructor sets it and replaces it when
    ''' the mock provider is requested.
    ''' </summary>
    Private alteracaoPlanoPluriAnualWebServiceDAO As IAlteracaoPlanoPluriAnualWebServiceDAO

    ''' <summary>
    ''' Always builds the "ado.net" factory first. With dataProviderMock set, it then discards that
    ''' factory and DAO for ones built from the configured mock provider name.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        provider = "ado.net"
        factory = DaoFactories.GetFactory(provider)
        alteracaoPlanoPluriAnualWebServiceDAO = factory.AlteracaoPlanoPluriAnualWebServiceDAO

        If dataProviderMock Then
            ' Reads appSettings from the .config file of the assembly that holds this class, not
            ' from the host's web or app config. If the "DataProviderMock" key is absent, Settings
            ' returns Nothing and reading Value throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            alteracaoPlanoPluriAnualWebServiceDAO = factory.AlteracaoPlanoPluriAnualWebServiceDAO
        End If

        ' Runs on every construction, before any instance method can reach the
        ' AutoMapper.Mapper.Map calls in the helpers below. Documents have no initializer here
        ' because they are never mapped through AutoMapper.
        AutoMapperConfig.InicializarAutoMapperAlteracaoAcaoPPA()
        AutoMapperConfig.InicializarAutoMapperAlteracaoMetaFisicaAcaoPPA()
        AutoMapperConfig.InicializarAutoMapperAlteracaoProgramaPPA()
        AutoMapperConfig.InicializarAutoMapperAlteracaoPublicidadePPA()
    End Sub

    ''' <summary>
    ''' Splits the file name at its last dot into name and extension and pairs them with the raw
    ''' bytes. The name must contain a dot. Otherwise LastIndexOf gives -1 and Substring(0, -1)
    ''' throws.
    ''' </summary>
    Public Function ObterJsonUploadArquivo(ByVal parArquivoViewModel As AlteracaoDocumentoPPAViewModel) As UploadArquivoJson

        ' Example: "relatorio.final.pdf" has its last dot at index 15. That gives name
        ' "relatorio.final" and extension "pdf"; earlier dots stay in the name.
        Dim posicaoPontoExtensao As Integer = parArquivoViewModel.NOME_ARQUIVO.LastIndexOf(".")
        Dim parNomeArquivo As String = parArquivoViewModel.NOME_ARQUIVO.Substring(0, posicaoPontoExtensao)
        Dim parExtensaoArquivo As String = parArquivoViewModel.NOME_ARQUIVO.Substring(posicaoPontoExtensao + 1)

        Return New UploadArquivoJson(parArquivoViewModel.ARQUIVO, parNomeArquivo, parExtensaoArquivo)

    End Function

    ''' <summary>
    ''' Builds the JSON payload from a view model filled by Obter. Each list is converted by its own
    ''' helper and appended to the DTO's own lists, so those lists must already exist after New.
    ''' </summary>
    Public Function ObterJson(ByVal parAlteracaoPlanoPluriAnualViewModel As AlteracaoPlanoPluriAnualWebServiceViewModel) As AlteracaoPlanoPluriAnualDTOJson

        Dim parAlteracaoPlanoPluriAnualDTOJson As New AlteracaoPlanoPluriAnualDTOJson

        parAlteracaoPlanoPluriAnualDTOJson.alteracoesAcao.AddRange(ListaAlteracaoAcaoViewModelParaJson(parAlteracaoPlanoPluriAnualViewModel))
        parAlteracaoPlanoPluriAnualDTOJson.alteracoesDocumentos.AddRange(ListaAlteracaoDocumentoViewModelParaJson(parAlteracaoPlanoPluriAnualViewModel))
        parAlteracaoPlanoPluriAnualDTOJson.alteracoesMetaFisicaAcao.AddRange(ListaAlteracaoMetaFisicaAcaoViewModelParaJson(parAlteracaoPlanoPluriAnualViewModel))
        parAlteracaoPlanoPluriAnualDTOJson.alteracoesProgramas.AddRange(ListaAlteracaoProgramaViewModelParaJson(parAlteracaoPlanoPluriAnualViewModel))
        parAlteracaoPlanoPluriAnualDTOJson.alteracoesPublicidades.AddRange(ListaAlteracaoPublicidadeViewModelParaJson(parAlteracaoPlanoPluriAnualViewModel))
        parAlteracaoPlanoPluriAnualDTOJson.anoInicioPPA = parAlteracaoPlanoPluriAnualViewModel.ANO_INICIO_PPA
        ' Left keeps at most the first 255 characters, so a longer summary is cut rather than
        ' rejected. The header's other fields pass through unchanged.
        parAlteracaoPlanoPluriAnualDTOJson.descricaoEmenta = Left(parAlteracaoPlanoPluriAnualViewModel.DESCRICAO_EMENTA, 255)
        parAlteracaoPlanoPluriAnualDTOJson.numeroTextoJuridico = parAlteracaoPlanoPluriAnualViewModel.NUMERO_TEXTO_JURIDICO
        ' Counts are taken after the AddRange calls above, so they match the records actually
        ' placed in the payload. They are sent as strings, e.g. three actions give "3" and an
        ' empty list gives "0".
        parAlteracaoPlanoPluriAnualDTOJson.quantidadeRegistrosAlteracaoAcao = parAlteracaoPlanoPluriAnualDTOJson.alteracoesAcao.Count.ToString
        parAlteracaoPlanoPluriAnualDTOJson.quantidadeRegistrosAlteracaoDocumentos = parAlteracaoPlanoPluriAnualDTOJson.alteracoesDocumentos.Count.ToString
        parAlteracaoPlanoPluriAnualDTOJson.quantidadeRegistrosAlteracaoMetaFisicaAcao = parAlteracaoPlanoPluriAnualDTOJson.alteracoesMetaFisicaAcao.Count.ToString
        parAlteracaoPlanoPluriAnualDTOJson.quantidadeRegistrosAlteracaoPrograma = parAlteracaoPlanoPluriAnualDTOJson.alteracoesProgramas.Count.ToString
        parAlteracaoPlanoPluriAnualDTOJson.quantidadeRegistrosAlteracaoPublicidades = parAlteracaoPlanoPluriAnualDTOJson.alteracoesPublicidades.Count.ToString

        Return parAlteracaoPlanoPluriAnualDTOJson

    End Function

    ''' <summary>
    ''' Loads everything for one legal-basis id from the given database. All six DAO calls share the
    ''' same id and database, and the header DTO supplies the three scalar fields.
    ''' </summary>
    Public Function Obter(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePPA As DAODatabase) As AlteracaoPlanoPluriAnualWebServiceViewModel

        Dim alteracaoPlanoPluriAnualViewModel As New AlteracaoPlanoPluriAnualWebServiceViewModel

        ' The header result is dereferenced further down without a check, so this read must return
        ' an object for the id.
        Dim alteracaoPlanoPluriAnualDTO As AlteracaoPPADTO = alteracaoPlanoPluriAnualWebServiceDAO.ObterDadosAlteracaoPlanoPluriAnualPrincipal(parIdFundamentoLegal, parDataBasePPA)
        Dim listaAlteracaoProgramaDTO As List(Of AlteracaoProgramaPPADTO) = alteracaoPlanoPluriAnualWebServiceDAO.ObterDadosAlteracaoPrograma(parIdFundamentoLegal, parDataBasePPA)
        Dim listaAlteracaoAcaoDTO As List(Of AlteracaoAcaoPPADTO) = alteracaoPlanoPluriAnualWebServiceDAO.ObterDadosAlteracaoAcao(parIdFundamentoLegal, parDataBasePPA)
        Dim listaAlteracaoMetaFisicaAcaoDTO As List(Of AlteracaoMetaFisicaAcaoPPADTO) = alteracaoPlanoPluriAnualWebServiceDAO.ObterDadosAlteracaoMetaFisicaAcao(parIdFundamentoLegal, parDataBasePPA)
        Dim listaAlteracaoDocumentoDTO As List(Of AlteracaoDocumentoPPADTO) = alteracaoPlanoPluriAnualWebServiceDAO.ObterDadosAlteracaoDocumento(parIdFundamentoLegal, parDataBasePPA)
        Dim listaAlteracaoPublicidadeDTO As List(Of AlteracaoPublicidadePPADTO) = alteracaoPlanoPluriAnualWebServiceDAO.ObterDadosAlteracaoPublicidade(parIdFundamentoLegal, parDataBasePPA)

        alteracaoPlanoPluriAnualViewModel.ALTERACAO_PROGRAMA.AddRange(ListaAlteracaoProgramaDTOParaViewModel(listaAlteracaoProgramaDTO))
        alteracaoPlanoPluriAnualViewModel.ALTERACAO_ACAO.AddRange(ListaAlteracaoAcaoDTOParaViewModel(listaAlteracaoAcaoDTO))
        alteracaoPlanoPluriAnualViewModel.ALTERACAO_META_FISICA_ACAO.AddRange(ListaAlteracaoMetaFisicaAcaoDTOParaViewModel(listaAlteracaoMetaFisicaAcaoDTO))
        ' Only the document conversion needs the legal-basis id, because file bytes are fetched
        ' per id and file name.
        alteracaoPlanoPluriAnualViewModel.ALTERACAO_DOCUMENTO.AddRange(ListaAlteracaoDocumentoDTOParaViewModel(listaAlteracaoDocumentoDTO, parIdFundamentoLegal))
        alteracaoPlanoPluriAnualViewModel.ALTERACAO_PUBLICIDADE.AddRange(ListaAlteracaoPublicidadeDTOParaViewModel(listaAlteracaoPublicidadeDTO))
        ' A null or empty legal text number becomes "", while the summary and start year are
        ' copied as returned.
        alteracaoPlanoPluriAnualViewModel.NUMERO_TEXTO_JURIDICO = If(String.IsNullOrEmpty(alteracaoPlanoPluriAnualDTO.NUMERO_TEXTO_JURIDICO), "", alteracaoPlanoPluriAnualDTO.NUMERO_TEXTO_JURIDICO)
        alteracaoPlanoPluriAnualViewModel.DESCRICAO_EMENTA = alteracaoPlanoPluriAnualDTO.DESCRICAO_EMENTA
        alteracaoPlanoPluriAnualViewModel.ANO_INICIO_PPA = alteracaoPlanoPluriAnualDTO.ANO_INICIO_PPA

        Return alteracaoPlanoPluriAnualViewModel

    End Function

#Region "Métodos Auxiliares"

    'OBTER
    Private Function ListaAlteracaoProgramaDTOParaViewModel(ByVal parAlteracaoPrograma As List(Of AlteracaoProgramaPPADTO)) As List(Of AlteracaoProgramaPPAViewModel)

        ' Every DTO-to-view-model helper follows this pattern: a new list, one AutoMapper call per
        ' item, order kept. An empty input gives an empty list.
        Dim listaAlteracaoProgramaViewModel As List(Of AlteracaoProgramaPPAViewModel) = New List(Of AlteracaoProgramaPPAViewModel)

        For Each alteracaoProgramaDTO As AlteracaoProgramaPPADTO In parAlteracaoPrograma

            Dim alteracaoProgramaViewModel As AlteracaoProgramaPPAViewModel = AutoMapper.Mapper.Map(Of AlteracaoProgramaPPADTO, AlteracaoProgramaPPAViewModel)(alteracaoProgramaDTO)

            listaAlteracaoProgramaViewModel.Add(alteracaoProgramaViewModel)

        Next

        Return listaAlteracaoProgramaViewModel

    End Function

    Private Function ListaAlteracaoAcaoDTOParaViewModel(ByVal parAlteracaoAcao As List(Of AlteracaoAcaoPPADTO)) As List(Of AlteracaoAcaoPPAViewModel)

        Dim listaAlteracaoAcaoViewModel As List(Of AlteracaoAcaoPPAViewModel) = New List(Of AlteracaoAcaoPPAViewModel)

        For Each alteracaoAcaoDTO As AlteracaoAcaoPPADTO In parAlteracaoAcao

            Dim alteracaoAcaoViewModel As AlteracaoAcaoPPAViewModel = AutoMapper.Mapper.Map(Of AlteracaoAcaoPPADTO, AlteracaoAcaoPPAViewModel)(alteracaoAcaoDTO)

            listaAlteracaoAcaoViewModel.Add(alteracaoAcaoViewModel)

        Next

        Return listaAlteracaoAcaoViewModel

    End Function

    Private Function ListaAlteracaoMetaFisicaAcaoDTOParaViewModel(ByVal parAlteracaoMetaFisicaAcao As List(Of AlteracaoMetaFisicaAcaoPPADTO)) As List(Of AlteracaoMetaFisicaAcaoPPAViewModel)

        Dim listaAlteracaoMetaFisicaAcaoViewModel As List(Of AlteracaoMetaFisicaAcaoPPAViewModel) = New List(Of AlteracaoMetaFisicaAcaoPPAViewModel)

        For Each alteracaoMetaFisicaAcaoDTO As AlteracaoMetaFisicaAcaoPPADTO In parAlteracaoMetaFisicaAcao

            Dim alteracaoMetaFisicaAcaoViewModel As AlteracaoMetaFisicaAcaoPPAViewModel = AutoMapper.Mapper.Map(Of AlteracaoMetaFisicaAcaoPPADTO, AlteracaoMetaFisicaAcaoPPAViewModel)(alteracaoMetaFisicaAcaoDTO)

            listaAlteracaoMetaFisicaAcaoViewModel.Add(alteracaoMetaFisicaAcaoViewModel)

        Next

        Return listaAlteracaoMetaFisicaAcaoViewModel

    End Function

    ''' <summary>
    ''' Builds document view models by hand. The file name is cut to its last path segment and the
    ''' bytes are read from file storage, one call per document.
    ''' </summary>
    Private Function ListaAlteracaoDocumentoDTOParaViewModel(ByVal parAlteracaoDocumento As List(Of AlteracaoDocumentoPPADTO), ByVal parIdFundamentoLegal As Integer) As List(Of AlteracaoDocumentoPPAViewModel)

        Dim listaAlteracaoDocumentoViewModel As List(Of AlteracaoDocumentoPPAViewModel) = New List(Of AlteracaoDocumentoPPAViewModel)

        For Each alteracaoDocumentoDTO As AlteracaoDocumentoPPADTO In parAlteracaoDocumento

            Dim alteracaoDocumentoViewModel As New AlteracaoDocumentoPPAViewModel
            ' Keeps only the text after the last backslash. Example: "C:\docs\lei.pdf" has its
            ' last "\" at index 7, so Substring(8) gives "lei.pdf". A name with no backslash gives
            ' -1 + 1 = 0 and stays whole.
            alteracaoDocumentoViewModel.NOME_ARQUIVO = alteracaoDocumentoDTO.NOME_ARQUIVO.Substring(alteracaoDocumentoDTO.NOME_ARQUIVO.LastIndexOf("\") + 1)

            'não temos IdentificadorArquivo na tabela AlteracaoDocumentoPPADTO, então mandamos o idFundamento e o nome do arquivo
            alteracaoDocumentoViewModel.ARQUIVO = New ArquivoServico().ExtrairArquivo(parIdFundamentoLegal, alteracaoDocumentoViewModel.NOME_ARQUIVO)

            ' The stripped name is what ExtrairArquivo received, so the view model keeps the same
            ' name that located the bytes.
            listaAlteracaoDocumentoViewModel.Add(alteracaoDocumentoViewModel)

        Next

        Return listaAlteracaoDocumentoViewModel

    End Function

    Private Function ListaAlteracaoPublicidadeDTOParaViewModel(ByVal parAlteracaoPublicidade As List(Of AlteracaoPublicidadePPADTO)) As List(Of AlteracaoPublicidadePPAViewModel)

        Dim listaAlteracaoPublicidadeViewModel As List(Of AlteracaoPublicidadePPAViewModel) = New List(Of AlteracaoPublicidadePPAViewModel)

        For Each alteracaoPublicidadeDTO As AlteracaoPublicidadePPADTO In parAlteracaoPublicidade

            Dim alteracaoPublicidadeViewModel As AlteracaoPublicidadePPAViewModel = AutoMapper.Mapper.Map(Of AlteracaoPublicidadePPADTO, AlteracaoPublicidadePPAViewModel)(alteracaoPublicidadeDTO)

            listaAlteracaoPublicidadeViewModel.Add(alteracaoPublicidadeViewModel)

        Next

        Return listaAlteracaoPublicidadeViewModel

    End Function

    'JSON VIEWMODEL PARA JSON 

    Private Function ListaAlteracaoProgramaViewModelParaJson(ByVal parAlteracaoPPA As AlteracaoPlanoPluriAnualWebServiceViewModel) As List(Of AlteracaoProgramaPlanoPluriAnualJson)

        ' View-model-to-JSON helpers read straight from the matching list on the whole view model.
        ' Each follows the same map-per-item pattern, so output order equals input order.
        Dim listaProgramasJson As List(Of AlteracaoProgramaPlanoPluriAnualJson) = New List(Of AlteracaoProgramaPlanoPluriAnualJson)

        For Each alteracaoProgramaViewModel As AlteracaoProgramaPPAViewModel In parAlteracaoPPA.ALTERACAO_PROGRAMA

            Dim alteracaoProgramaJson As AlteracaoProgramaPlanoPluriAnualJson = AutoMapper.Mapper.Map(Of AlteracaoProgramaPPAViewModel, AlteracaoProgramaPlanoPluriAnualJson)(alteracaoProgramaViewModel)

            listaProgramasJson.Add(alteracaoProgramaJson)

        Next

        Return listaProgramasJson

    End Function

    Private Function ListaAlteracaoAcaoViewModelParaJson(ByVal parAlteracaoPPA As AlteracaoPlanoPluriAnualWebServiceViewModel) As List(Of AlteracaoAcaoPlanoPluriAnualJson)

        Dim listaAlteracaoAcaoJson As List(Of AlteracaoAcaoPlanoPluriAnualJson) = New List(Of AlteracaoAcaoPlanoPluriAnualJson)

        For Each alteracaoAcaoViewModel As AlteracaoAcaoPPAViewModel In parAlteracaoPPA.ALTERACAO_ACAO

            Dim alteracaoAcaoJson As AlteracaoAcaoPlanoPluriAnualJson = AutoMapper.Mapper.Map(Of AlteracaoAcaoPPAViewModel, AlteracaoAcaoPlanoPluriAnualJson)(alteracaoAcaoViewModel)

            listaAlteracaoAcaoJson.Add(alteracaoAcaoJson)

        Next

        Return listaAlteracaoAcaoJson

    End Function

    Private Function ListaAlteracaoMetaFisicaAcaoViewModelParaJson(ByVal parAlteracaoPPA As AlteracaoPlanoPluriAnualWebServiceViewModel) As List(Of AlteracaoMetaFisicaAcaoPlanoPluriAnualJson)

        Dim listaAlteracaoMetaFisicaAcaoJson As List(Of AlteracaoMetaFisicaAcaoPlanoPluriAnualJson) = New List(Of AlteracaoMetaFisicaAcaoPlanoPluriAnualJson)

        For Each alteracaoMetaFisicaAcaoViewModel As AlteracaoMetaFisicaAcaoPPAViewModel In parAlteracaoPPA.ALTERACAO_META_FISICA_ACAO

            Dim alteracaoMetaFisicaAcaoJson As AlteracaoMetaFisicaAcaoPlanoPluriAnualJson = AutoMapper.Mapper.Map(Of AlteracaoMetaFisicaAcaoPPAViewModel, AlteracaoMetaFisicaAcaoPlanoPluriAnualJson)(alteracaoMetaFisicaAcaoViewModel)

            listaAlteracaoMetaFisicaAcaoJson.Add(alteracaoMetaFisicaAcaoJson)

        Next

        Return listaAlteracaoMetaFisicaAcaoJson

    End Function

    Private Function ListaAlteracaoDocumentoViewModelParaJson(ByVal parAlteracaoPPA As AlteracaoPlanoPluriAnualWebServiceViewModel) As List(Of AlteracaoDocumentoPlanoPluriAnualJson)

        Dim listaAlteracaoDocumentoJson As List(Of AlteracaoDocumentoPlanoPluriAnualJson) = New List(Of AlteracaoDocumentoPlanoPluriAnualJson)

        For Each alteracaoPPADocumentoViewModel As AlteracaoDocumentoPPAViewModel In parAlteracaoPPA.ALTERACAO_DOCUMENTO

            ' Documents are copied by hand: the bytes go to Base64 and the name is passed through
            ' unchanged.
            Dim alteracaoDocumentoJson As New AlteracaoDocumentoPlanoPluriAnualJson

            ' Convert.ToBase64String throws on Nothing, so every document reaching here needs its
            ' ARQUIVO bytes set, as Obter does through ExtrairArquivo.
            alteracaoDocumentoJson.arquivo = Convert.ToBase64String(alteracaoPPADocumentoViewModel.ARQUIVO)
            alteracaoDocumentoJson.nomeArquivo = alteracaoPPADocumentoViewModel.NOME_ARQUIVO

            listaAlteracaoDocumentoJson.Add(alteracaoDocumentoJson)

        Next

        Return listaAlteracaoDocumentoJson

    End Function

    Private Function ListaAlteracaoPublicidadeViewModelParaJson(ByVal parAlteracaoPPA As AlteracaoPlanoPluriAnualWebServiceViewModel) As List(Of AlteracaoPublicidadePlanoPluriAnualJson)

        ' Last of the mapped lists. With no publicity records, this returns an empty list and
        ' ObterJson then sends a publicity count of "0".
        Dim listaAlteracaoPublicidadeJson = New List(Of AlteracaoPublicidadePlanoPluriAnualJson)

        For Each alteracaoPPAPublicidadeViewModel As AlteracaoPublicidadePPAViewModel In parAlteracaoPPA.ALTERACAO_PUBLICIDADE

            Dim alteracaoPublicidadeJson As AlteracaoPublicidadePlanoPluriAnualJson = AutoMapper.Mapper.Map(Of AlteracaoPublicidadePPAViewModel, AlteracaoPublicidadePlanoPluriAnualJson)(alteracaoPPAPublicidadeViewModel)

            listaAlteracaoPublicidadeJson.Add(alteracaoPublicidadeJson)

        Next

        Return listaAlteracaoPublicidadeJson

    End Function

#End Region

End Class

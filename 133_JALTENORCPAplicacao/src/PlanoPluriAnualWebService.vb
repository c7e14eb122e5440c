' Converts plan data between three shapes: DTOs read through a DAO, a tree of view models, and
' JSON objects whose text fields are truncated, zero-padded or date-formatted. Obter builds the
' view-model tree by querying the plan header, hearings, programs, files and publications, then
' each program's actions and each action's physical goals. ObterJson walks that tree down the same
' levels to produce the JSON and derives the record counts from the lists it has just filled.
' Every query goes through the DAO fixed at construction, so the data provider is settled before
' any Obter call.
Imports AutoMapper
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports VBLibrary

Public Class PlanoPluriAnualWebService

    ''' <summary>
    ''' Field initializers run before the constructor body, so a factory for this default provider
    ''' is always created, even when the mock flag later replaces it.
    ''' </summary>
    Dim provider As String = "ado.net"
    Dim factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Shared by every query method below; it is reassigned only in the constructor.
    ''' </summary>
    Dim planoPluriAnualWebServiceDAO As IPlanoPluriAnualWebServiceDAO = factory.PlanoPluriAnualWebServiceDAO

    ''' <summary>
    ''' Passing True switches the provider, factory and DAO together, so all later queries use the
    ''' same mock source.
    ''' </summary>
    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the configuration file that sits beside the executing assembly, not the host
            ' application's config. The "DataProviderMock" key must exist: a missing key yields
            ' Nothing and reading Value then throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            planoPluriAnualWebServiceDAO = factory.PlanoPluriAnualWebServiceDAO
        End If
    End Sub

    ''' <summary>
    ''' Splits the file name at its last dot. For example, "lei.anexo.pdf" gives name "lei.anexo"
    ''' and extension "pdf". The name must contain a dot: with none, LastIndexOf returns -1 and
    ''' Substring(0, -1) throws.
    ''' </summary>
    Public Function ObterJsonUploadArquivo(ByVal parArquivoViewModel As DocumentoPPAViewModel) As UploadArquivoJson
        Dim pontoFinalExtensao As Integer = parArquivoViewModel.NOME_ARQUIVO.LastIndexOf(".")
        Dim nomeArquivo As String = parArquivoViewModel.NOME_ARQUIVO.Substring(0, pontoFinalExtensao)
        Dim extensao As String = parArquivoViewModel.NOME_ARQUIVO.Substring(pontoFinalExtensao + 1)

        Return New UploadArquivoJson(parArquivoViewModel.ARQUIVO, nomeArquivo, extensao)
    End Function

    ''' <summary>
    ''' Builds the JSON for one plan from a view model, normally the one returned by Obter. It maps
    ''' hearings, documents, programs (with their nested actions and goals) and publications in
    ''' turn, and then fills the count fields.
    ''' </summary>
    Public Function ObterJson(ByVal parPlanoPluriAnualViewModel As PlanoPluriAnualWebServiceViewModel) As PlanoPluriAnualDTOJson

        Dim anoPlanoPluriAnualJson As New PlanoPluriAnualDTOJson

        anoPlanoPluriAnualJson.anoFimPPA = parPlanoPluriAnualViewModel.ANO_FIM_PPA
        anoPlanoPluriAnualJson.anoInicioPPA = parPlanoPluriAnualViewModel.ANO_INICIO_PPA

        ' Each hearing's dates become "yyyy-MM-dd" text, its location is cut to 50 characters and
        ' its type codes are padded to two digits, so 3 becomes "03".
        For Each audiencia As AudienciaPPAViewModel In parPlanoPluriAnualViewModel.AUDIENCIA_PPA
            Dim audienciaJson As AudienciaPlanoPluriAnualJson
            audienciaJson = New AudienciaPlanoPluriAnualJson()
            audienciaJson.dataPrimeiraConvocacao = audiencia.DATA_PRIMEIRA_CONVOCACAO.ToString("yyyy-MM-dd")
            audienciaJson.dataAudiencia = audiencia.DATA_AUDIENCIA.ToString("yyyy-MM-dd")
            audienciaJson.localAudiencia = Left(audiencia.LOCAL_AUDIENCIA, 50)
            audienciaJson.tipoAudiencia = audiencia.TIPO_AUDIENCIA.ToString("00")
            audienciaJson.tipoMeioComunicacao = audiencia.TIPO_MEIO_COMUNICAO.ToString("00")
            ' A null or empty outlet name is sent as an empty string rather than passed to Left.
            audienciaJson.nomeVeiculoComunicacao = If(String.IsNullOrEmpty(audiencia.NOME_VEICULO_COMUNICAO), "", Left(audiencia.NOME_VEICULO_COMUNICAO, 100))
            anoPlanoPluriAnualJson.audiencias.Add(audienciaJson)
        Next

        ' The formatted date is compared against Date.MinValue, so an unset date (Date.MinValue)
        ' is sent as an empty string and any other date as "yyyy-MM-dd".
        anoPlanoPluriAnualJson.dataDevolucaoExecutivo = If(Date.MinValue <> parPlanoPluriAnualViewModel.DATA_DEVOLUCAO_EXECUTIVO.ToString("yyyy-MM-dd"), parPlanoPluriAnualViewModel.DATA_DEVOLUCAO_EXECUTIVO.ToString("yyyy-MM-dd"), "")
        anoPlanoPluriAnualJson.dataEnvioLegislativo = If(Date.MinValue <> parPlanoPluriAnualViewModel.DATA_ENVIO_LEGISLATIVO.ToString("yyyy-MM-dd"), parPlanoPluriAnualViewModel.DATA_ENVIO_LEGISLATIVO.ToString("yyyy-MM-dd"), "")
        anoPlanoPluriAnualJson.descricaoEmenta = Left(parPlanoPluriAnualViewModel.DESCRICAO_EMENTA, 255)

        Dim documentoPlanoPPAJson As DocumentoPlanoPluriAnulJson
        For Each documento As DocumentoPPAViewModel In parPlanoPluriAnualViewModel.DOCUMENTO_PPA
            documentoPlanoPPAJson = New DocumentoPlanoPluriAnulJson()
            ' The document bytes are sent as Base64 text. Convert.ToBase64String throws if ARQUIVO
            ' is Nothing, so every document needs content.
            documentoPlanoPPAJson.arquivo = Convert.ToBase64String(documento.ARQUIVO)
            ' Keeps only the text after the last backslash, then cuts it to 100 characters.
            ' "C:\docs\lei.pdf" becomes "lei.pdf"; a name without a backslash gives LastIndexOf
            ' -1, so the whole name is kept.
            documentoPlanoPPAJson.nomeArquivo = Left(documento.NOME_ARQUIVO.Substring(documento.NOME_ARQUIVO.LastIndexOf("\") + 1), 100)
            anoPlanoPluriAnualJson.documentos.Add(documentoPlanoPPAJson)
        Next

        ' A null or empty protocol number becomes ""; otherwise surrounding spaces are trimmed.
        anoPlanoPluriAnualJson.numeroProtocoloLegislativo = If(String.IsNullOrEmpty(parPlanoPluriAnualViewModel.NUMERO_PROTOCOLO_LEGISLATIVO), "", Trim(parPlanoPluriAnualViewModel.NUMERO_PROTOCOLO_LEGISLATIVO))
        anoPlanoPluriAnualJson.numeroTextoJuridico = parPlanoPluriAnualViewModel.NUMERO_TEXTO_JURIDICO

        Dim programa As ProgramaPlanoPluriAnualJson
        For Each p As ProgramaPPAViewModel In parPlanoPluriAnualViewModel.PROGRAMA_PPA
            programa = New ProgramaPlanoPluriAnualJson()
            ' Actions and their physical goals are converted before the program's own fields,
            ' through RetornaListaAcaoJson.
            programa.acoes.AddRange(RetornaListaAcaoJson(p.ACAO_PPA))
            ' Program codes are padded to four digits, so 7 becomes "0007".
            programa.codigoPrograma = p.CODIGO_PROGRAMA.ToString("0000")
            programa.descricaoObjetivo = Left(p.DESCRICAO_OBJETIVO, 255)
            programa.descricaoPrograma = Left(p.DESCRICAO_PROGRAMA, 255)
            programa.indicativoFonteFinanciamentoFiscal = p.FONTE_FINANCIAMENTO_FISCAL
            programa.indicativoFonteFinanciamentoSeguridadeSocial = p.FONTE_FINANCIAMENTO_SEGURIDADE_SOCIAL
            ' A null or empty global value becomes "0.00"; otherwise it goes through a
            ' thirteen-zero format mask and ".00" is appended, so the decimal part is always
            ' written as zeros.
            programa.valorGlobalPrograma = If(Not String.IsNullOrEmpty(p.VALOR_GLOBAL_PROGRAMA), p.VALOR_GLOBAL_PROGRAMA.ToString("0000000000000") + ".00", "0.00")
            anoPlanoPluriAnualJson.programas.Add(programa)
        Next

        Dim publicidadeJson As PublicidadePlanoPluriAnualJson
        For Each publicidade As PublicidadePPAViewModel In parPlanoPluriAnualViewModel.PUBLICIDADE_PPA
            publicidadeJson = New PublicidadePlanoPluriAnualJson()
            publicidadeJson.dataPublicacao = publicidade.DATA_PUBLICACAO.ToString("yyyy-MM-dd")
            publicidadeJson.nomeVeiculoComunicacao = Left(publicidade.NOME_VEICULO_COMUNICACAO, 100)
            publicidadeJson.numeroSequencial = publicidade.NUMERO_SEQUENCIAL
            publicidadeJson.tipoMeioComunicacao = publicidade.TIPO_MEIO_COMUNICACAO.ToString("00")
            publicidadeJson.urlPublicidade = publicidade.URL
            anoPlanoPluriAnualJson.publicidades.Add(publicidadeJson)
        Next

        ' The counts are computed from the lists just built, so these lines must stay after every
        ' loop above. Actions are counted across all programs: two programs with 3 and 1 actions
        ' give "4".
        anoPlanoPluriAnualJson.quantidadeRegistrosAcoes = anoPlanoPluriAnualJson.programas.SelectMany(Function(p) p.acoes).Count.ToString()
        anoPlanoPluriAnualJson.quantidadeRegistrosAudiencia = anoPlanoPluriAnualJson.audiencias.Count.ToString()
        anoPlanoPluriAnualJson.quantidadeRegistrosDocumentos = anoPlanoPluriAnualJson.documentos.Count.ToString()
        ' Physical goals are counted across every action of every program, flattened two levels
        ' deep.
        anoPlanoPluriAnualJson.quantidadeRegistrosMetasFisicasAcoes = anoPlanoPluriAnualJson.programas.SelectMany(Function(p) p.acoes.SelectMany(Function(a) a.metasFisicasAcoes)).Count.ToString()
        anoPlanoPluriAnualJson.quantidadeRegistrosPrograma = anoPlanoPluriAnualJson.programas.Count.ToString()
        anoPlanoPluriAnualJson.quantidadeRegistrosPublicidades = anoPlanoPluriAnualJson.publicidades.Count.ToString()

        Return anoPlanoPluriAnualJson
    End Function

    ''' <summary>
    ''' Runs five DAO queries for the given legal basis and database, then converts each result
    ''' list. Building the program list triggers one more action query per program and one goal
    ''' query per action. Building the document list also extracts each file's content.
    ''' </summary>
    Public Function Obter(ByVal parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As PlanoPluriAnualWebServiceViewModel
        Dim parPlanoPluriAnualViewModel As New PlanoPluriAnualWebServiceViewModel
        Dim planoPluriAnualDTO As PlanoPluriAnualDTO = planoPluriAnualWebServiceDAO.ObterDadosPlanoPluriAnualPrincipal(parIdFundamentoLegal, parDataBasePPA)
        Dim audienciaDTOLista As List(Of AudienciaDTO) = planoPluriAnualWebServiceDAO.ObterDadosAudiencia(parIdFundamentoLegal, parDataBasePPA)
        Dim programaDTOLista As List(Of ProgramaPPADTO) = planoPluriAnualWebServiceDAO.ObterDadosProgramaPlanoPluriAnual(parIdFundamentoLegal, parDataBasePPA)
        Dim arquivoDTOLista As List(Of ArquivoDTO) = planoPluriAnualWebServiceDAO.ObterDadosArquivo(parIdFundamentoLegal, parDataBasePPA)
        Dim publicidadeDTOLista As List(Of PublicidadeDTO) = planoPluriAnualWebServiceDAO.ObterDadosPublicidade(parIdFundamentoLegal, parDataBasePPA)

        parPlanoPluriAnualViewModel.NUMERO_TEXTO_JURIDICO = planoPluriAnualDTO.NUMERO_TEXTO_JURIDICO
        parPlanoPluriAnualViewModel.ANO_INICIO_PPA = planoPluriAnualDTO.ANO_INICIO_PPA
        parPlanoPluriAnualViewModel.ANO_FIM_PPA = planoPluriAnualDTO.ANO_FIM_PPA
        parPlanoPluriAnualViewModel.DESCRICAO_EMENTA = planoPluriAnualDTO.DESCRICAO_EMENTA
        parPlanoPluriAnualViewModel.DATA_ENVIO_LEGISLATIVO = planoPluriAnualDTO.DATA_ENVIO_LEGISLATIVO
        parPlanoPluriAnualViewModel.NUMERO_PROTOCOLO_LEGISLATIVO = planoPluriAnualDTO.NUMERO_PROTOCOLO_LEGISLATIVO
        parPlanoPluriAnualViewModel.DATA_DEVOLUCAO_EXECUTIVO = planoPluriAnualDTO.DATA_DEVOLUCAO_EXECUTIVO
        parPlanoPluriAnualViewModel.AUDIENCIA_PPA = ListaAudienciaDTOParaViewModel(audienciaDTOLista)
        ' Unlike the other lists, programs need the legal-basis id and database, because their
        ' actions and goals are loaded here rather than in the first five queries.
        parPlanoPluriAnualViewModel.PROGRAMA_PPA = ListaProgramaDTOParaViewModel(programaDTOLista, parIdFundamentoLegal, parDataBasePPA)
        parPlanoPluriAnualViewModel.DOCUMENTO_PPA = ListaArquivoDTOParaViewModel(arquivoDTOLista)
        parPlanoPluriAnualViewModel.PUBLICIDADE_PPA = ListaPublicidadeDTOParaViewModel(publicidadeDTOLista)

        Return parPlanoPluriAnualViewModel
    End Function

    ''' <summary>
    ''' Converts actions to JSON. Codes are padded to six digits (42 becomes "000042"), descriptions
    ''' are cut to 255 characters and type codes are padded to two digits. Each action's goals are
    ''' converted through RetornaListaMetaFisicaAcaoJson.
    ''' </summary>
    Private Function RetornaListaAcaoJson(ByVal parListaAcao As List(Of AcaoPPAViewModel)) As List(Of AcaoPlanoPluriAnualJson)
        Dim listaAcaoJSON As New List(Of AcaoPlanoPluriAnualJson)
        Dim acaoJSON As AcaoPlanoPluriAnualJson
        For Each acao In parListaAcao
            acaoJSON = New AcaoPlanoPluriAnualJson()
            acaoJSON.codigoAcao = acao.CODIGO_ACAO.ToString("000000")
            acaoJSON.descricaoAcao = Left(acao.DESCRICAO_ACAO, 255)
            acaoJSON.funcao = acao.FUNCAO
            acaoJSON.metasFisicasAcoes.AddRange(RetornaListaMetaFisicaAcaoJson(acao.META_FISICA_PPA))
            acaoJSON.subFuncao = acao.SUB_FUNCAO
            acaoJSON.tipoAcao = acao.TIPO_ACAO.ToString("00")
            ' Same value rule as for programs: null or empty gives "0.00"; otherwise the masked
            ' value gets ".00" appended.
            acaoJSON.valorGlobalAcao = If(String.IsNullOrEmpty(acao.VALOR_GLOBAL_ACAO), "0.00", acao.VALOR_GLOBAL_ACAO.ToString("0000000000000") + ".00")
            listaAcaoJSON.Add(acaoJSON)
        Next

        Return listaAcaoJSON
    End Function

    ''' <summary>
    ''' Converts physical goals. The unit description is cut to 100 characters, and the quantity
    ''' follows the same "0.00" or masked-plus-".00" rule as the monetary values.
    ''' </summary>
    Private Function RetornaListaMetaFisicaAcaoJson(ByVal parListaMetaFisicaAcao As List(Of MetaFisicaAcaoPPAViewModel)) As List(Of MetaFisicaAcoesPlanoPluriAnualJson)
        Dim listaMetaFisicaJSON As New List(Of MetaFisicaAcoesPlanoPluriAnualJson)
        Dim metaFisicaJSON As MetaFisicaAcoesPlanoPluriAnualJson
        For Each metaFisicaAcao In parListaMetaFisicaAcao
            metaFisicaJSON = New MetaFisicaAcoesPlanoPluriAnualJson()
            metaFisicaJSON.descricaoUnidadeMedida = Left(metaFisicaAcao.DESCRICAO_UNIDADE_MEDIDA, 100)
            metaFisicaJSON.quantidadeUnidadeMedida = If(String.IsNullOrEmpty(metaFisicaAcao.QUANTIDADE_UNIDADE_MEDIDA), "0.00", metaFisicaAcao.QUANTIDADE_UNIDADE_MEDIDA.ToString("0000000000000") + ".00")
            listaMetaFisicaJSON.Add(metaFisicaJSON)
        Next
        Return listaMetaFisicaJSON
    End Function

    ''' <summary>
    ''' A field-by-field copy from DTO to view model. The DTO's TIPO_MEIO_COMUNICACAO and
    ''' NOME_VEICULO_COMUNICACAO go into the view model's COMUNICAO-spelled properties.
    ''' </summary>
    Private Function ListaAudienciaDTOParaViewModel(ByVal parListaAudiencia As List(Of AudienciaDTO)) As List(Of AudienciaPPAViewModel)
        Dim listaAudienciaViewModel As New List(Of AudienciaPPAViewModel)
        Dim audienciaViewModel As AudienciaPPAViewModel
        For Each audiencia In parListaAudiencia
            audienciaViewModel = New AudienciaPPAViewModel()
            audienciaViewModel.DATA_PRIMEIRA_CONVOCACAO = audiencia.DATA_PRIMEIRA_CONVOCACAO
            audienciaViewModel.DATA_AUDIENCIA = audiencia.DATA_AUDIENCIA
            audienciaViewModel.LOCAL_AUDIENCIA = audiencia.LOCAL_AUDIENCIA
            audienciaViewModel.TIPO_AUDIENCIA = audiencia.TIPO_AUDIENCIA
            audienciaViewModel.TIPO_MEIO_COMUNICAO = audiencia.TIPO_MEIO_COMUNICACAO
            audienciaViewModel.NOME_VEICULO_COMUNICAO = audiencia.NOME_VEICULO_COMUNICACAO
            listaAudienciaViewModel.Add(audienciaViewModel)
        Next
        Return listaAudienciaViewModel
    End Function

    ''' <summary>
    ''' For each program, actions are fetched from the DAO by the program's code before its other
    ''' fields are copied. The database is therefore queried once per program, plus once per action
    ''' inside ObterListaAcao.
    ''' </summary>
    Private Function ListaProgramaDTOParaViewModel(ByVal parListaPrograma As List(Of ProgramaPPADTO), parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As List(Of ProgramaPPAViewModel)
        Dim listaPrograma As New List(Of ProgramaPPAViewModel)
        Dim programa As ProgramaPPAViewModel
        For Each programaPPA In parListaPrograma
            programa = New ProgramaPPAViewModel()
            ' Uses the DTO's program code directly, so it does not depend on the view-model
            ' assignments that follow.
            programa.ACAO_PPA.AddRange(ObterListaAcao(parIdFundamentoLegal, programaPPA.CODIGO_PROGRAMA, parDataBasePPA))
            programa.CODIGO_PROGRAMA = programaPPA.CODIGO_PROGRAMA
            programa.DESCRICAO_OBJETIVO = programaPPA.DESCRICAO_OBJETIVO
            programa.DESCRICAO_PROGRAMA = programaPPA.DESCRICAO_PROGRAMA
            programa.CODIGO_PROGRAMA = programaPPA.CODIGO_PROGRAMA
            programa.FONTE_FINANCIAMENTO_FISCAL = programaPPA.FONTE_FINANCIMENTO_FISCAL
            programa.FONTE_FINANCIAMENTO_SEGURIDADE_SOCIAL = programaPPA.FONTE_FINANCIMENTO_SEGURIDADE_SOCIAL
            programa.VALOR_GLOBAL_PROGRAMA = programaPPA.VALOR_GLOBAL_PROGRAMA
            listaPrograma.Add(programa)
        Next
        Return listaPrograma
    End Function

    ''' <summary>
    ''' Copies the six scalar action fields only; physical goals are not loaded here, and
    ''' ObterListaAcao adds them afterwards.
    ''' </summary>
    Private Function ListaAcaoDTOParaViewModel(ByVal parListaAcao As List(Of AcaoPlanoPluriAnualDTO)) As List(Of AcaoPPAViewModel)
        Dim listaAcao As New List(Of AcaoPPAViewModel)
        Dim acao As AcaoPPAViewModel
        For Each acaoPPA In parListaAcao
            acao = New AcaoPPAViewModel()
            acao.CODIGO_ACAO = acaoPPA.CODIGO_ACAO
            acao.DESCRICAO_ACAO = acaoPPA.DESCRICAO_ACAO
            acao.FUNCAO = acaoPPA.FUNCAO
            acao.SUB_FUNCAO = acaoPPA.SUB_FUNCAO
            acao.TIPO_ACAO = acaoPPA.TIPO_ACAO
            acao.VALOR_GLOBAL_ACAO = acaoPPA.VALOR_GLOBAL_ACAO
            listaAcao.Add(acao)
        Next
        Return listaAcao
    End Function

    ''' <summary>
    ''' Copies the unit description and quantity of each physical goal from DTO to view model.
    ''' </summary>
    Private Function ListaMetaFiscaAcaoDTOParaViewModel(ByVal parListaMetaFisicaAcao As List(Of MetaFisicaAcaoDTO)) As List(Of MetaFisicaAcaoPPAViewModel)
        Dim listaMetaFisicaAcao As New List(Of MetaFisicaAcaoPPAViewModel)
        Dim metaFisicaAcao As MetaFisicaAcaoPPAViewModel
        For Each metaFisicaAcaoPPA In parListaMetaFisicaAcao
            metaFisicaAcao = New MetaFisicaAcaoPPAViewModel()
            metaFisicaAcao.DESCRICAO_UNIDADE_MEDIDA = metaFisicaAcaoPPA.DESCRICAO_UNIDADE_MEDIDA
            metaFisicaAcao.QUANTIDADE_UNIDADE_MEDIDA = metaFisicaAcaoPPA.QUANTIDADE_UNIDADE_MEDIDA
            listaMetaFisicaAcao.Add(metaFisicaAcao)
        Next

        Return listaMetaFisicaAcao
    End Function

    ''' <summary>
    ''' Each file gets its bare name (text after the last backslash) and content from
    ''' ArquivoServico.ExtrairArquivo, looked up by the DTO's ID and that bare name. A new
    ''' ArquivoServico is created for every file.
    ''' </summary>
    Private Function ListaArquivoDTOParaViewModel(ByVal parListaArquivoDTO As List(Of ArquivoDTO)) As List(Of DocumentoPPAViewModel)
        Dim listaDocumentoPPAViewModel As New List(Of DocumentoPPAViewModel)
        Dim documentoPPAViewModel As DocumentoPPAViewModel

        For Each fonte In parListaArquivoDTO
            documentoPPAViewModel = New DocumentoPPAViewModel
            documentoPPAViewModel.NOME_ARQUIVO = fonte.NOME.Substring(fonte.NOME.LastIndexOf("\") + 1)
            documentoPPAViewModel.ARQUIVO = (New ArquivoServico()).ExtrairArquivo(fonte.ID, documentoPPAViewModel.NOME_ARQUIVO)
            listaDocumentoPPAViewModel.Add(documentoPPAViewModel)
        Next

        Return listaDocumentoPPAViewModel
    End Function


    ''' <summary>
    ''' A field-by-field copy of publications from DTO to view model; no formatting happens here.
    ''' </summary>
    Private Function ListaPublicidadeDTOParaViewModel(ByVal parListaPublicidade As List(Of PublicidadeDTO)) As List(Of PublicidadePPAViewModel)
        Dim listaPublicidade As New List(Of PublicidadePPAViewModel)
        Dim publicidade As PublicidadePPAViewModel
        For Each publicidadePPA In parListaPublicidade
            publicidade = New PublicidadePPAViewModel()
            publicidade.DATA_PUBLICACAO = publicidadePPA.DATA_PUBLICACAO
            publicidade.NOME_VEICULO_COMUNICACAO = publicidadePPA.NOME_VEICULO_COMUNICACAO
            publicidade.NUMERO_SEQUENCIAL = publicidadePPA.NUMERO_SEQUENCIAL
            publicidade.TIPO_MEIO_COMUNICACAO = publicidadePPA.TIPO_MEIO_COMUNICACAO
            publicidade.URL = publicidadePPA.URL
            listaPublicidade.Add(publicidade)
        Next
        Return listaPublicidade
    End Function

    ''' <summary>
    ''' Turns an action view model back into a DTO because the goal query takes a DTO. Only the six
    ''' scalar fields are copied, with no goals.
    ''' </summary>
    Private Function AcaoViewModelParaDTO(ByVal parAcao As AcaoPPAViewModel) As AcaoPlanoPluriAnualDTO
        Dim acaoDTO As New AcaoPlanoPluriAnualDTO()
        With acaoDTO
            .CODIGO_ACAO = parAcao.CODIGO_ACAO
            .DESCRICAO_ACAO = parAcao.DESCRICAO_ACAO
            .FUNCAO = parAcao.FUNCAO
            .SUB_FUNCAO = parAcao.SUB_FUNCAO
            .TIPO_ACAO = parAcao.TIPO_ACAO
            .VALOR_GLOBAL_ACAO = parAcao.VALOR_GLOBAL_ACAO
        End With
        Return acaoDTO
    End Function

    ''' <summary>
    ''' Loads a program's actions, converts them to view models and then copies each into a new view
    ''' model. The copy pads the code with Format "000000", replaces type 0 through RetornaTipoAcao
    ''' and attaches the action's physical goals.
    ''' </summary>
    Private Function ObterListaAcao(ByVal parIdFundamentoLegal As Integer, parCdPrograma As Integer, parDataBasePPA As DAODatabase) As List(Of AcaoPPAViewModel)
        Dim listaAcao As New List(Of AcaoPPAViewModel)
        Dim acaoPPADTOLista As List(Of AcaoPlanoPluriAnualDTO) = planoPluriAnualWebServiceDAO.ObterDadosAcaoPlanoPluriAnual(parIdFundamentoLegal, parCdPrograma, parDataBasePPA)
        Dim listaAcaoPPA As List(Of AcaoPPAViewModel) = ListaAcaoDTOParaViewModel(acaoPPADTOLista)
        Dim acaoPPA As AcaoPPAViewModel

        For Each acao In listaAcaoPPA
            acaoPPA = New AcaoPPAViewModel()
            acaoPPA.CODIGO_ACAO = Format(acao.CODIGO_ACAO, "000000")
            acaoPPA.DESCRICAO_ACAO = acao.DESCRICAO_ACAO
            acaoPPA.FUNCAO = acao.FUNCAO
            ' The goal query receives the uncopied action, so it sees the original code and type
            ' as the DAO returned them, before padding and the 0-to-9 replacement.
            acaoPPA.META_FISICA_PPA.AddRange(ObterListaMetaFisicaAcao(parIdFundamentoLegal, acao, parDataBasePPA))
            acaoPPA.SUB_FUNCAO = acao.SUB_FUNCAO
            acaoPPA.TIPO_ACAO = RetornaTipoAcao(acao.TIPO_ACAO)
            acaoPPA.VALOR_GLOBAL_ACAO = acao.VALOR_GLOBAL_ACAO
            listaAcao.Add(acaoPPA)
        Next

        Return listaAcao
    End Function

    ''' <summary>
    ''' Maps action type 0 to 9 and leaves any other value unchanged, so 0 gives 9 and 2 gives 2.
    ''' </summary>
    Private Function RetornaTipoAcao(ByVal parAcao As Integer) As Integer
        Dim tipo As Integer
        If parAcao = 0 Then
            tipo = 9
        Else
            tipo = parAcao
        End If
        Return tipo

    End Function

    ''' <summary>
    ''' Converts the action back to a DTO with AcaoViewModelParaDTO, queries its physical goals for
    ''' the legal basis and database, and maps the result to view models.
    ''' </summary>
    Private Function ObterListaMetaFisicaAcao(ByVal parIdFundamentoLegal As Integer, parAcaoViewModel As AcaoPPAViewModel, parDataBasePPA As DAODatabase) As List(Of MetaFisicaAcaoPPAViewModel)
        Dim listaMetaFisicaAcao As New List(Of MetaFisicaAcaoPPAViewModel)
        Dim acaoPPADTO As AcaoPlanoPluriAnualDTO = AcaoViewModelParaDTO(parAcaoViewModel)
        Dim metaFisicaDTOLista As List(Of MetaFisicaAcaoDTO) = planoPluriAnualWebServiceDAO.ObterDadosMetaFisicaAcao(parIdFundamentoLegal, acaoPPADTO, parDataBasePPA)
        listaMetaFisicaAcao = ListaMetaFiscaAcaoDTOParaViewModel(metaFisicaDTOLista)
        Return listaMetaFisicaAcao
    End Function

End Class

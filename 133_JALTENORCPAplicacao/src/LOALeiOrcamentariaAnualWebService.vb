' Gathers the data for one annual budget law (LOA) and turns it into the JSON objects sent to a
' web service. Obter uses the DAO to read a header record and seven lists, some from the movement
' database and some from the PA database. The private ListaXxxDTOParaViewModel helpers map each
' list into view models, splitting and zero-padding codes along the way. ObterJson then walks that
' view model and builds the JSON DTO, with dates as "yyyy-MM-dd", money as text ending in ".00",
' and one record-count field per list. The DAO is picked once, when the object is built, and every
' later Obter call reuses it.
Imports AutoMapper
Imports VBLibrary

Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio

Imports CP.Geral
Imports System.Configuration
Imports System.Reflection


Public Class LOALeiOrcamentariaAnualWebService
    ''' <summary>
    ''' Field initializers run before the constructor body, so this default provider and the factory
    ''' and DAO built from it are already in place when New decides whether to replace them.
    ''' </summary>
    Private provider As String = "ado.net"
    Private factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private loaleiorcamentariaanualWebServiceDAO As ILOALeiOrcamentariaAnualWebServiceDAO = factory.LOALeiOrcamentariaAnualWebServiceDAO

    ''' <summary>
    ''' With the default argument the instance keeps the "ado.net" factory. Passing True rebuilds
    ''' the factory and DAO from the provider name in the "DataProviderMock" app setting.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If dataProviderMock = True Then
            ' OpenExeConfiguration with a path reads the .config file that sits next to the
            ' executing assembly, not the host application's config. If the "DataProviderMock" key
            ' is missing there, Settings returns Nothing and reading .Value throws
            ' NullReferenceException.
            Dim appConfig As Configuration = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location)
            provider = appConfig.AppSettings.Settings("DataProviderMock").Value
            ' The factory and the DAO must both be reassigned. Changing only provider would leave
            ' the DAO from the initializer in use.
            factory = DaoFactories.GetFactory(provider)
            loaleiorcamentariaanualWebServiceDAO = factory.LOALeiOrcamentariaAnualWebServiceDAO
        End If

    End Sub


    ''' <summary>
    ''' Splits the file name at its last dot into a base name and an extension for the upload
    ''' payload. For "lei.final.pdf" that gives "lei.final" and "pdf". A name with no dot gives -1,
    ''' so Substring(0, -1) throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Function ObterJsonUploadArquivo(parArquivoViewModel As ArquivoLOAViewModel) As UploadArquivoJson
        Dim idxPonto = parArquivoViewModel.NOME_ARQUIVO.LastIndexOf(".")
        Dim nomeArquivo = parArquivoViewModel.NOME_ARQUIVO.Substring(0, idxPonto)
        Dim tipoArquivo = parArquivoViewModel.NOME_ARQUIVO.Substring(idxPonto + 1)

        Dim arquivo = New UploadArquivoJson(parArquivoViewModel.ARQUIVO, nomeArquivo, tipoArquivo)

        Return arquivo
    End Function


    ''' <summary>
    ''' Expects a view model with every collection set, as Obter builds it. A Nothing list makes its
    ''' For Each throw before any count is read. Each loop adds exactly one JSON item per source
    ''' item, so the counts at the end match the sizes of the JSON lists.
    ''' </summary>
    Public Function ObterJson(parLOALeiOrcamentariaAnualViewModel As LOALeiOrcamentariaAnualWebServiceViewModel) As LOALeiOrcamentariaAnualDTOJson
        Dim json = New LOALeiOrcamentariaAnualDTOJson()
        json.numeroTextoJuridico = parLOALeiOrcamentariaAnualViewModel.NUMERO_TEXTO_JURIDICO
        json.anoOrcamento = parLOALeiOrcamentariaAnualViewModel.ANO
        json.descricaoEmenta = parLOALeiOrcamentariaAnualViewModel.DESCRICAO_EMENTA
        ' The custom format fixes the layout as year-month-day with zero padding. A date of 3
        ' March becomes "...-03-03" whatever the current culture's date pattern is.
        json.dataEnvioLegislativo = parLOALeiOrcamentariaAnualViewModel.DATA_ENVIO_LEGISLATIVO.ToString("yyyy-MM-dd")

        json.numeroTextoJuridico = parLOALeiOrcamentariaAnualViewModel.NUMERO_TEXTO_JURIDICO
        json.numeroProtocoloLegislativo = parLOALeiOrcamentariaAnualViewModel.NUMERO_PROTOCOLO_LEGISLATIVO
        ' The view model's DATA_DEVOLUCAO_EXECUTIVO is filled in Obter from the DTO's
        ' DATA_DEVOLUCAO_LEGISLATIVO. The value goes back to a "legislativo" field here, so the
        ' name changes twice along the way.
        json.dataDevolucaoLegislativo = parLOALeiOrcamentariaAnualViewModel.DATA_DEVOLUCAO_EXECUTIVO.ToString("yyyy-MM-dd")

        For Each audienciaViewModel As AudienciaViewModel In parLOALeiOrcamentariaAnualViewModel.AUDIENCIA
            Dim audienciaJson = New AudienciasLOAJson
            audienciaJson.dataPrimeiraConvocacao = audienciaViewModel.DATA_PRIMEIRA_CONVOCACAO.ToString("yyyy-MM-dd")
            audienciaJson.dataAudiencia = audienciaViewModel.DATA_AUDIENCIA.ToString("yyyy-MM-dd")
            audienciaJson.localAudiencia = audienciaViewModel.LOCAL_AUDIENCIA
            audienciaJson.tipoMeioComunicacao = audienciaViewModel.TIPO_MEIO_COMUNICACAO
            audienciaJson.tipoAudiencia = audienciaViewModel.TIPO_AUDIENCIA
            ' The view-model property is spelled NOME_VEICULO_COMINICACAO. Any rename has to be
            ' made both here and in ListaAudienciaDTOParaViewModel.
            audienciaJson.nomeVeiculoComunicacao = audienciaViewModel.NOME_VEICULO_COMINICACAO
            json.audiencias.Add(audienciaJson)
        Next

        For Each unidadeOrcamentariaLOAViewModel As UnidadeOrcamentariaLOAViewModel In parLOALeiOrcamentariaAnualViewModel.UNIDADE_ORCAMENTARIA
            Dim unidadeOrcamentariaJson = New UnidadesOrcamentariaLOAJson
            unidadeOrcamentariaJson.codigoUnidadeOrcamentaria = unidadeOrcamentariaLOAViewModel.CODIGO_UNIDADE_ORCAMENTARIA
            unidadeOrcamentariaJson.descricaoUnidadeOrcamentaria = unidadeOrcamentariaLOAViewModel.DESCRICAO_UNIDADE_ORCAMENTARIA
            unidadeOrcamentariaJson.codigoUnidadeGestora = unidadeOrcamentariaLOAViewModel.CODIGO_UNIDADE_GESTORA
            json.unidadesOrcamentarias.Add(unidadeOrcamentariaJson)
        Next


        For Each previsaoReceitaViewModel As PrevisaoReceitaLOAViewModel In parLOALeiOrcamentariaAnualViewModel.PREVISAO_RECEITA
            Dim previsaoReceitaJson = New PrevisaReceitaJson

            ' UNIDADE_ORCAMENTARIA already holds the five-character organ-plus-unit code built in
            ' ListaPrevisaoReceitaDTOParaViewModel.
            previsaoReceitaJson.codigoUnidadeOrcamentaria = previsaoReceitaViewModel.UNIDADE_ORCAMENTARIA.ToString("00000")
            previsaoReceitaJson.tipoDeducaoReceita = previsaoReceitaViewModel.TIPO_DEDUCAO_RECEITA
            previsaoReceitaJson.codigoEspecificacaoReceita = previsaoReceitaViewModel.CODIGO_ESPECIFICACAO_RECEITA
            previsaoReceitaJson.idUso = previsaoReceitaViewModel.IDUSO
            previsaoReceitaJson.grupoDestinacaoRecursos = previsaoReceitaViewModel.GRUPO_DESTINACAO_RECURSO
            previsaoReceitaJson.especificacaoDestinacaoRecursos = previsaoReceitaViewModel.ESPECIFICACAO_DESTINACAO_RECURSOS
            ' Only the digit pattern differs between the branches: 12 zeros when the deduction
            ' type is positive, 13 otherwise. In both, a null or empty value is sent as the
            ' literal "0.00", and any other value gets ".00" appended after formatting.
            If previsaoReceitaViewModel.TIPO_DEDUCAO_RECEITA > 0 Then
                previsaoReceitaJson.valorOrcado = If(Not String.IsNullOrEmpty(previsaoReceitaViewModel.VALOR_RECEITA_ORCADA), previsaoReceitaViewModel.VALOR_RECEITA_ORCADA.ToString("000000000000") + ".00", "0.00")
            Else
                previsaoReceitaJson.valorOrcado = If(Not String.IsNullOrEmpty(previsaoReceitaViewModel.VALOR_RECEITA_ORCADA), previsaoReceitaViewModel.VALOR_RECEITA_ORCADA.ToString("0000000000000") + ".00", "0.00")
            End If
            json.previsaoReceitas.Add(previsaoReceitaJson)
        Next


        For Each projetoAtividadeViewModel As ProjetoAtividadeViewModel In parLOALeiOrcamentariaAnualViewModel.PROJETO_ATIVIDADE
            Dim projetoAtividadeJson = New ProjetosAtividadeLOAJson
            projetoAtividadeJson.descricaoObjetivoProjetoAtividade = projetoAtividadeViewModel.DESCRICAO_OBJETIVO_PROJETO_ATIVIDADE
            projetoAtividadeJson.descricaoProjetoAtividade = projetoAtividadeViewModel.DESCRICAO_PROJETO_ATIVIDADE
            projetoAtividadeJson.funcao = projetoAtividadeViewModel.FUNCAO
            projetoAtividadeJson.numeroProjetoAtividade = projetoAtividadeViewModel.NUMERO_PROJETO_ATIVIDADE
            projetoAtividadeJson.subFuncao = projetoAtividadeViewModel.SUBFUNCAO
            projetoAtividadeJson.tipoAcao = projetoAtividadeViewModel.TIPO_ACAO
            json.projetosAtividades.Add(projetoAtividadeJson)
        Next


        For Each fonteRecursoLOAViewModel As FonteRecursoLOAViewModel In parLOALeiOrcamentariaAnualViewModel.FONTE_RECURSOS_DOTACAO
            Dim fonteRecursoLOAJson = New FontesRecursoLOAJson
            fonteRecursoLOAJson.anoOrcamento = fonteRecursoLOAViewModel.ANO_ORCAMENTO
            fonteRecursoLOAJson.tipoDotacao = fonteRecursoLOAViewModel.TIPO_DOTACAO
            ' Builds the five-character unit code from the organ and the unit. With numeric codes,
            ' organ 3 and unit 12 give "03" + "012" = "03012", the same layout that unit and
            ' revenue records get in the mapping helpers.
            fonteRecursoLOAJson.codigoUnidadeOrcamentaria = fonteRecursoLOAViewModel.ORGAO.ToString("00") + fonteRecursoLOAViewModel.CODIGO_UNIDADE_ORCAMENTARIA.ToString("000")
            fonteRecursoLOAJson.tipoAcao = fonteRecursoLOAViewModel.TIPO_ACAO
            fonteRecursoLOAJson.numeroProjetoAtividade = fonteRecursoLOAViewModel.NUMERO_PROJETO_ATIVIDADE
            fonteRecursoLOAJson.categoriaEconomica = fonteRecursoLOAViewModel.CATEGORIA_ECONOMICA
            fonteRecursoLOAJson.grupoNaturezaDespesa = fonteRecursoLOAViewModel.GRUPO_NATUREZA_DESPESA
            fonteRecursoLOAJson.modalidadeAplicacao = fonteRecursoLOAViewModel.MODALIDADE_APLICACAO
            fonteRecursoLOAJson.elemento = fonteRecursoLOAViewModel.ELEMENTO
            fonteRecursoLOAJson.idUso = fonteRecursoLOAViewModel.IDUSO
            fonteRecursoLOAJson.grupoDestinacaoRecursos = fonteRecursoLOAViewModel.GRUPO_DESTINACAO_RECURSOS
            fonteRecursoLOAJson.especificacaoDestinacaoRecursos = fonteRecursoLOAViewModel.ESPECIFICACAO_DESTINACAO_RECURSOS
            ' Uses the same rule as the revenue value: a null or empty amount becomes "0.00",
            ' otherwise ".00" is appended to the formatted value.
            fonteRecursoLOAJson.valorOrcado = If(Not String.IsNullOrEmpty(fonteRecursoLOAViewModel.VALOR_ORCADO), fonteRecursoLOAViewModel.VALOR_ORCADO.ToString("0000000000000") + ".00", "0.00")
            json.fontesRecursos.Add(fonteRecursoLOAJson)
        Next


        For Each arquivo As ArquivoLOAViewModel In parLOALeiOrcamentariaAnualViewModel.DOCUMENTO_LOA
            Dim arquivoJson = New DocumentoLOAJson()
            ' The bytes come from ArquivoServico through ListaArquivoDTOParaViewModel.
            ' Convert.ToBase64String throws ArgumentNullException if they are Nothing.
            arquivoJson.arquivo = Convert.ToBase64String(arquivo.ARQUIVO)
            ' Keeps only the text after the last backslash, so "C:\docs\loa.pdf" becomes
            ' "loa.pdf". A name without a backslash gives -1 + 1 = 0 and stays whole. Names mapped
            ' by ListaArquivoDTOParaViewModel are already stripped, so this step leaves them
            ' unchanged.
            arquivoJson.nomeArquivo = arquivo.NOME_ARQUIVO.Substring(arquivo.NOME_ARQUIVO.LastIndexOf("\") + 1)
            json.documentos.Add(arquivoJson)
        Next


        For Each publicidadeLOAViewModel As PublicidadeLOAViewModel In parLOALeiOrcamentariaAnualViewModel.PUBLICIDADE_LOA
            Dim publicidadeLOAJson = New PublicidadeLOAJson
            publicidadeLOAJson.dataPublicacao = publicidadeLOAViewModel.DATA_PUBLICACAO.ToString("yyyy-MM-dd")
            ' Left cuts the name to at most 100 characters, and shorter names pass through as they
            ' are.
            publicidadeLOAJson.nomeVeiculoComunicacao = Microsoft.VisualBasic.Left(publicidadeLOAViewModel.NOME_VEICULO_COMUNICACAO, 100)
            publicidadeLOAJson.numeroSequencial = publicidadeLOAViewModel.NUMERO_SEQUENCIAL
            publicidadeLOAJson.tipoMeioComunicacao = publicidadeLOAViewModel.TIPO_MEIO_COMUNICACAO.ToString("00")
            ' A missing or empty URL is sent as an empty string rather than null.
            publicidadeLOAJson.urlPublicidade = If(String.IsNullOrEmpty(publicidadeLOAViewModel.URL), "", publicidadeLOAViewModel.URL)
            json.publicidades.Add(publicidadeLOAJson)
        Next

        ' These counts are read from the view-model lists after the loops, and they equal the
        ' number of items added to each JSON list above.
        json.quantidadeRegistrosAudiencia = parLOALeiOrcamentariaAnualViewModel.AUDIENCIA.Count
        json.quantidadeRegistrosUnidadeOrcamentaria = parLOALeiOrcamentariaAnualViewModel.UNIDADE_ORCAMENTARIA.Count
        json.quantidadeRegistrosPrevisaoReceita = parLOALeiOrcamentariaAnualViewModel.PREVISAO_RECEITA.Count
        json.quantidadeRegistrosProjetoAtividade = parLOALeiOrcamentariaAnualViewModel.PROJETO_ATIVIDADE.Count
        json.quantidadeRegistrosFonteRecursos = parLOALeiOrcamentariaAnualViewModel.FONTE_RECURSOS_DOTACAO.Count
        json.quantidadeRegistrosDocumentos = parLOALeiOrcamentariaAnualViewModel.DOCUMENTO_LOA.Count
        json.quantidadeRegistrosPublicidades = parLOALeiOrcamentariaAnualViewModel.PUBLICIDADE_LOA.Count

        Return json
    End Function


    ''' <summary>
    ''' Reads everything for one legal basis and maps it into a single view model. Only the return
    ''' values of the DAO calls are used, and the mapping runs only after all reads have finished.
    ''' An exception in any read or mapping step leaves the caller with no partial result.
    ''' </summary>
    Public Function Obter(parIdFundamentoLegal As Integer, parDataBasePA As DAODatabase, parDataBaseMvto As DAODatabase) As LOALeiOrcamentariaAnualWebServiceViewModel

        Dim loaleiOrcamentariaAnualWebServiceViewModel As New LOALeiOrcamentariaAnualWebServiceViewModel

        'DAO
        Dim leiOrcamentariaAnualDTO As LOALeiOrcamentariaAnualDTO = loaleiorcamentariaanualWebServiceDAO.ObterDadosLOALeiOrcamentariaAnual(parIdFundamentoLegal, parDataBaseMvto)
        ' Hearings, files and publicity come from the PA database. The header, units, revenue,
        ' projects and funding sources come from the movement database.
        Dim audienciaDTO As List(Of AudienciaLOADTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosAudiencia(parIdFundamentoLegal, parDataBasePA)
        Dim listaUnidadeOrcamentariaDTO As List(Of UnidadeOrcamentariaDTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosUnidadeOrcamentaria(parIdFundamentoLegal, parDataBaseMvto)
        Dim listaPrevisaoReceitaDTO As List(Of PrevisaoReceitaDTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosPrevisaoReceita(parIdFundamentoLegal, parDataBaseMvto)
        ' Projects and activities are read without the legal-basis id, so this list depends only
        ' on what the DAO returns for the movement database.
        Dim listaProjetoAtividadeDTO As List(Of ProjetoAtividadeDTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosProjetoAtividade(parDataBaseMvto)
        Dim listaFonteRecursoDTO As List(Of FonteRecursoLOADTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosFonteRecurso(parIdFundamentoLegal, parDataBaseMvto)
        Dim listaArquivoDTO As List(Of ArquivoDTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosArquivo(parIdFundamentoLegal, parDataBasePA)
        Dim listaPublicidadeDTO As List(Of PublicidadeDTO) = loaleiorcamentariaanualWebServiceDAO.ObterDadosPublicidade(parIdFundamentoLegal, parDataBasePA)

        ' Reads fields straight off the header DTO. If the DAO returns Nothing for the header,
        ' this line throws NullReferenceException.
        loaleiOrcamentariaAnualWebServiceViewModel.NUMERO_TEXTO_JURIDICO = leiOrcamentariaAnualDTO.NUMERO_TEXTO_JURIDICO
        loaleiOrcamentariaAnualWebServiceViewModel.ANO = leiOrcamentariaAnualDTO.ANO_ORCAMENTO
        loaleiOrcamentariaAnualWebServiceViewModel.DESCRICAO_EMENTA = leiOrcamentariaAnualDTO.DESCRICAO_EMENTA
        loaleiOrcamentariaAnualWebServiceViewModel.DATA_ENVIO_LEGISLATIVO = leiOrcamentariaAnualDTO.DATA_ENVIO_LEGISLATIVO
        loaleiOrcamentariaAnualWebServiceViewModel.NUMERO_PROTOCOLO_LEGISLATIVO = leiOrcamentariaAnualDTO.NUMERO_PROTOCOLO_LEGISLATIVO
        loaleiOrcamentariaAnualWebServiceViewModel.DATA_DEVOLUCAO_EXECUTIVO = leiOrcamentariaAnualDTO.DATA_DEVOLUCAO_LEGISLATIVO
        loaleiOrcamentariaAnualWebServiceViewModel.AUDIENCIA = ListaAudienciaDTOParaViewModel(audienciaDTO)
        loaleiOrcamentariaAnualWebServiceViewModel.UNIDADE_ORCAMENTARIA = ListaUnidadeOrcamentariaDTOParaViewModel(listaUnidadeOrcamentariaDTO)
        loaleiOrcamentariaAnualWebServiceViewModel.PREVISAO_RECEITA = ListaPrevisaoReceitaDTOParaViewModel(listaPrevisaoReceitaDTO)
        loaleiOrcamentariaAnualWebServiceViewModel.PROJETO_ATIVIDADE = ListaProjetoAtividadeDTOParaViewModel(listaProjetoAtividadeDTO)
        loaleiOrcamentariaAnualWebServiceViewModel.FONTE_RECURSOS_DOTACAO = ListaFonteRecursoDTOParaViewModel(listaFonteRecursoDTO)
        loaleiOrcamentariaAnualWebServiceViewModel.DOCUMENTO_LOA = ListaArquivoDTOParaViewModel(listaArquivoDTO)
        loaleiOrcamentariaAnualWebServiceViewModel.PUBLICIDADE_LOA = ListaPublicidadeDTOParaViewModel(listaPublicidadeDTO)

        Return loaleiOrcamentariaAnualWebServiceViewModel
    End Function


    ''' <summary>
    ''' Copies each hearing field by field, in the same order as the source list. An empty source
    ''' list gives an empty result list.
    ''' </summary>
    Private Function ListaAudienciaDTOParaViewModel(parListaAudiencia As List(Of AudienciaLOADTO)) As List(Of AudienciaViewModel)
        Dim audienciasViewModel As New List(Of AudienciaViewModel)
        For Each audienciaDTO As AudienciaLOADTO In parListaAudiencia

            Dim audienciaViewModel = New AudienciaViewModel

            audienciaViewModel.DATA_PRIMEIRA_CONVOCACAO = audienciaDTO.DATA_PRIMEIRA_CONVOCACAO
            audienciaViewModel.DATA_AUDIENCIA = audienciaDTO.DATA_AUDIENCIA
            audienciaViewModel.LOCAL_AUDIENCIA = audienciaDTO.LOCAL_AUDIENCIA
            audienciaViewModel.TIPO_MEIO_COMUNICACAO = audienciaDTO.TIPO_MEIO_COMUNICACAO
            audienciaViewModel.TIPO_AUDIENCIA = audienciaDTO.TIPO_AUDIENCIA
            audienciaViewModel.NOME_VEICULO_COMINICACAO = audienciaDTO.NOME_VEICULO_COMUNICACAO

            audienciasViewModel.Add(audienciaViewModel)
        Next

        Return audienciasViewModel
    End Function


    Private Function ListaUnidadeOrcamentariaDTOParaViewModel(parListaUnidadeOrcamentariaDTO As List(Of UnidadeOrcamentariaDTO)) As List(Of UnidadeOrcamentariaLOAViewModel)
        Dim listaUnidadeOrcamentariaViewModel As New List(Of UnidadeOrcamentariaLOAViewModel)

        For Each unidadeOrcamentariaDTO As UnidadeOrcamentariaDTO In parListaUnidadeOrcamentariaDTO

            Dim unidadeOrcamentariaViewModel = New UnidadeOrcamentariaLOAViewModel

            ' Joins the organ code padded to two digits and the unit code padded to three. Organ 3
            ' and unit 12 give "03012".
            unidadeOrcamentariaViewModel.CODIGO_UNIDADE_ORCAMENTARIA = unidadeOrcamentariaDTO.CODIGO_ORGAO.ToString("00") + unidadeOrcamentariaDTO.CODIGO_UNIDADE.ToString("000")
            unidadeOrcamentariaViewModel.DESCRICAO_UNIDADE_ORCAMENTARIA = unidadeOrcamentariaDTO.DESCRICAO_ORGAO_UNIDADE
            unidadeOrcamentariaViewModel.CODIGO_UNIDADE_GESTORA = unidadeOrcamentariaDTO.CODIGO_UNIDADE_GESTORA_TCE

            listaUnidadeOrcamentariaViewModel.Add(unidadeOrcamentariaViewModel)

        Next

        Return listaUnidadeOrcamentariaViewModel
    End Function


    ''' <summary>
    ''' Maps revenue forecasts. The composite unit code and the split of the four-digit
    ''' funding-source code are both done here, so ObterJson can copy the parts directly.
    ''' </summary>
    Private Function ListaPrevisaoReceitaDTOParaViewModel(parListaPrevisaoReceitaDTO As List(Of PrevisaoReceitaDTO)) As List(Of PrevisaoReceitaLOAViewModel)
        Dim listaPrevisaoReceitaViewModel As New List(Of PrevisaoReceitaLOAViewModel)
        For Each previsaoReceitaDTO As PrevisaoReceitaDTO In parListaPrevisaoReceitaDTO
            Dim previsaoReceitaViewModel = New PrevisaoReceitaLOAViewModel


            previsaoReceitaViewModel.UNIDADE_ORCAMENTARIA = previsaoReceitaDTO.ORGAO_UNIDADE.ToString("00") + previsaoReceitaDTO.UNIDADE_ORCAMENTARIA.ToString("000")
            previsaoReceitaViewModel.TIPO_DEDUCAO_RECEITA = previsaoReceitaDTO.TIPO_DEDUCAO_RECEITA
            previsaoReceitaViewModel.CODIGO_ESPECIFICACAO_RECEITA = previsaoReceitaDTO.CODIGO_ESPECIFICACAO_RECEITA

            ' Pads the funding-source code to four digits before slicing: the first digit goes to
            ' IDUSO, the second to the destination group, and the last two to the specification.
            ' For 500, "0500" gives "0", "5" and "00". A value above 9999 produces more than four
            ' characters, and only the first four are taken.
            Dim fonte = previsaoReceitaDTO.CODIGO_FONTE_RECURSO_TC.ToString("0000")

            previsaoReceitaViewModel.IDUSO = fonte.Substring(0, 1)
            previsaoReceitaViewModel.GRUPO_DESTINACAO_RECURSO = fonte.Substring(1, 1)
            previsaoReceitaViewModel.ESPECIFICACAO_DESTINACAO_RECURSOS = fonte.Substring(2, 2)

            previsaoReceitaViewModel.VALOR_RECEITA_ORCADA = previsaoReceitaDTO.VALOR_RECEITA
            listaPrevisaoReceitaViewModel.Add(previsaoReceitaViewModel)
        Next

        Return listaPrevisaoReceitaViewModel
    End Function


    ''' <summary>
    ''' Builds the zero-padded codes the JSON expects: function to 2 digits, CODIGO_PROGRAMA to 3
    ''' digits as SUBFUNCAO, and project/activity to 6 digits.
    ''' </summary>
    Private Function ListaProjetoAtividadeDTOParaViewModel(ListaProjetoAtividadeDTO As List(Of ProjetoAtividadeDTO)) As List(Of ProjetoAtividadeViewModel)
        Dim listaProjetoAtividadeViewModel As New List(Of ProjetoAtividadeViewModel)
        For Each projetoAtividadeDTO As ProjetoAtividadeDTO In ListaProjetoAtividadeDTO

            Dim projetoAtividadeViewModel = New ProjetoAtividadeViewModel

            projetoAtividadeViewModel.FUNCAO = projetoAtividadeDTO.CODIGO_FUNCAO.ToString("00")
            projetoAtividadeViewModel.SUBFUNCAO = projetoAtividadeDTO.CODIGO_PROGRAMA.ToString("000")
            ' A destination code of 0 becomes action type "09". Any other code is padded to two
            ' digits, so 1 becomes "01".
            projetoAtividadeViewModel.TIPO_ACAO = If(projetoAtividadeDTO.CODIGO_DESTINO = 0, "09", projetoAtividadeDTO.CODIGO_DESTINO.ToString("00"))
            projetoAtividadeViewModel.NUMERO_PROJETO_ATIVIDADE = projetoAtividadeDTO.CODIGO_PROJETO_ATIVIDADE.ToString("000000")
            projetoAtividadeViewModel.DESCRICAO_PROJETO_ATIVIDADE = projetoAtividadeDTO.DESCRICAO_PROJETO_ATIVIDADE
            projetoAtividadeViewModel.DESCRICAO_OBJETIVO_PROJETO_ATIVIDADE = projetoAtividadeDTO.DESCRICAO_OBJETIVO

            listaProjetoAtividadeViewModel.Add(projetoAtividadeViewModel)

        Next
        Return listaProjetoAtividadeViewModel
    End Function


    ''' <summary>
    ''' The row variables are declared once outside the loop, but a new view model is created on
    ''' each pass, so no list entries share an instance.
    ''' </summary>
    Private Function ListaFonteRecursoDTOParaViewModel(parListaFonteRecursoDTO As List(Of FonteRecursoLOADTO)) As List(Of FonteRecursoLOAViewModel)
        Dim listaFonteRecursoViewModel As New List(Of FonteRecursoLOAViewModel)
        Dim fonteRecursoViewModel As FonteRecursoLOAViewModel
        Dim codigoFonte, naturezaDespesa As String

        For Each fonteRecursoDTO As FonteRecursoLOADTO In parListaFonteRecursoDTO

            fonteRecursoViewModel = New FonteRecursoLOAViewModel

            fonteRecursoViewModel.ANO_ORCAMENTO = fonteRecursoDTO.ANO_ORCAMENTO
            fonteRecursoViewModel.TIPO_DOTACAO = fonteRecursoDTO.TIPO_DOTACAO.ToString("00")
            fonteRecursoViewModel.CODIGO_UNIDADE_ORCAMENTARIA = fonteRecursoDTO.UNIDADE_ORCAMENTARIA
            fonteRecursoViewModel.ORGAO = fonteRecursoDTO.ORGAO
            fonteRecursoViewModel.TIPO_ACAO = fonteRecursoDTO.TIPO_ACAO
            fonteRecursoViewModel.NUMERO_PROJETO_ATIVIDADE = fonteRecursoDTO.NUMERO_PROJETO_ATIVIDADE

            ' The expense-nature text has to be at least six characters long, or the Substring
            ' calls below throw ArgumentOutOfRangeException. Nothing throws
            ' NullReferenceException. For "339039" the split gives category "3", group "3",
            ' modality "90" and element "39".
            naturezaDespesa = fonteRecursoDTO.NATUREZA_DESPESA

            fonteRecursoViewModel.CATEGORIA_ECONOMICA = naturezaDespesa.Substring(0, 1)
            fonteRecursoViewModel.GRUPO_NATUREZA_DESPESA = naturezaDespesa.Substring(1, 1)
            fonteRecursoViewModel.MODALIDADE_APLICACAO = naturezaDespesa.Substring(2, 2)
            fonteRecursoViewModel.ELEMENTO = naturezaDespesa.Substring(4, 2)

            ' The Substring calls below need the result of Format6 to be at least four characters
            ' long. The result is split the same way as the revenue funding code: one digit, one
            ' digit, then two.
            codigoFonte = Format6(fonteRecursoDTO.CODIGO_FONTE_RECURSO_TC, "0000", 0, 0)

            fonteRecursoViewModel.IDUSO = codigoFonte.Substring(0, 1)
            fonteRecursoViewModel.GRUPO_DESTINACAO_RECURSOS = codigoFonte.Substring(1, 1)
            fonteRecursoViewModel.ESPECIFICACAO_DESTINACAO_RECURSOS = codigoFonte.Substring(2, 2)

            ' The amount is passed on unformatted. ObterJson adds the zero-padding and the ".00"
            ' suffix.
            fonteRecursoViewModel.VALOR_ORCADO = fonteRecursoDTO.VALOR_ORCADO

            listaFonteRecursoViewModel.Add(fonteRecursoViewModel)
        Next

        Return listaFonteRecursoViewModel
    End Function


    ''' <summary>
    ''' Each file name is reduced to the text after its last backslash, and that short name is also
    ''' what is passed to ArquivoServico along with the file id.
    ''' </summary>
    Private Function ListaArquivoDTOParaViewModel(parListaArquivoDTO As List(Of ArquivoDTO)) As List(Of ArquivoLOAViewModel)
        Dim listaArquivoViewModel As New List(Of ArquivoLOAViewModel)


        For Each arquivoDTO As ArquivoDTO In parListaArquivoDTO
            Dim arquivoViewModel = New ArquivoLOAViewModel
            arquivoViewModel.NOME_ARQUIVO = arquivoDTO.NOME.Substring(arquivoDTO.NOME.LastIndexOf("\") + 1)
            ' A new ArquivoServico is created for every file, and the returned content becomes the
            ' bytes that ObterJson encodes as Base64.
            arquivoViewModel.ARQUIVO = New ArquivoServico().ExtrairArquivo(arquivoDTO.ID, arquivoViewModel.NOME_ARQUIVO)
            listaArquivoViewModel.Add(arquivoViewModel)
        Next

        Return listaArquivoViewModel
    End Function


    ''' <summary>
    ''' Copies publicity rows field by field. Truncating the outlet name, formatting the media type
    ''' and turning an empty URL into "" all happen later, in ObterJson.
    ''' </summary>
    Private Function ListaPublicidadeDTOParaViewModel(parListaPublicidadeDTO As List(Of PublicidadeDTO)) As List(Of PublicidadeLOAViewModel)
        Dim listaPublicidadeViewModel As New List(Of PublicidadeLOAViewModel)

        For Each publicidadeDTO As PublicidadeDTO In parListaPublicidadeDTO

            Dim publicidadeViewModel = New PublicidadeLOAViewModel

            publicidadeViewModel.DATA_PUBLICACAO = publicidadeDTO.DATA_PUBLICACAO
            publicidadeViewModel.NUMERO_SEQUENCIAL = publicidadeDTO.NUMERO_SEQUENCIAL
            publicidadeViewModel.TIPO_MEIO_COMUNICACAO = publicidadeDTO.TIPO_MEIO_COMUNICACAO
            publicidadeViewModel.NOME_VEICULO_COMUNICACAO = publicidadeDTO.NOME_VEICULO_COMUNICACAO
            publicidadeViewModel.URL = publicidadeDTO.URL
            listaPublicidadeViewModel.Add(publicidadeViewModel)
        Next

        Return listaPublicidadeViewModel
    End Function

End Class

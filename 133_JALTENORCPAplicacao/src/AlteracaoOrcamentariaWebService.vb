' Builds the budget-change payload for a web service from stored records. Obter reads one
' legal-basis id through the DAO: header data, attached files and publications come from the first
' database, and budget changes, funding sources, project-activities and budget units come from the
' second. Private helpers turn each DTO list into view-model lists and recode several numeric
' fields into fixed-width strings. ObterJson then turns that view model into the JSON DTO,
' formatting dates, amounts and codes and adding per-section record counts, so Obter's result is
' meant to be passed to ObterJson. ObterJsonUploadArquivo wraps a single file view model for
' upload.
Imports AutoMapper
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports System.Configuration
Imports System.Reflection
Imports VBLibrary

Public Class AlteracaoOrcamentariaWebService

    ''' <summary>
    ''' Provider key passed to DaoFactories.GetFactory; the constructor replaces it only when the
    ''' mock flag is set.
    ''' </summary>
    Private provider As String = "ado.net"
    ''' <summary>
    ''' Field initializers run in declaration order before the constructor body, so this always
    ''' builds the "ado.net" factory first, even when the constructor then swaps it.
    ''' </summary>
    Private factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' The DAO that every data read in Obter goes through; it is taken from whichever factory is
    ''' current.
    ''' </summary>
    Private alteracaoOrcamentariaWebServiceDAO As IAlteracaoOrcamentariaWebServiceDAO = factory.AlteracaoOrcamentariaWebServiceDAO

    ''' <summary>
    ''' With dataProviderMock True, reads the DataProviderMock app setting from the config file
    ''' beside the executing assembly and rebuilds the factory and DAO from it. The order provider,
    ''' then factory, then DAO must hold because each step uses the previous one. If the key is
    ''' missing, Settings returns Nothing and .Value throws.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            alteracaoOrcamentariaWebServiceDAO = factory.AlteracaoOrcamentariaWebServiceDAO
        End If
    End Sub

    ''' <summary>
    ''' Splits the name at its last dot, so "lei.anexo.pdf" gives name "lei.anexo" and extension
    ''' "pdf". A name without a dot makes LastIndexOf return -1, and Substring(0, -1) throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function ObterJsonUploadArquivo(parArquivoViewModel As ArquivoViewModel) As UploadArquivoJson
        Dim indexPontoNomeArquivo As Integer = parArquivoViewModel.NOME_ARQUIVO.LastIndexOf(".")
        Dim nomeArquivo As String = parArquivoViewModel.NOME_ARQUIVO.Substring(0, indexPontoNomeArquivo)
        Dim nomeExtencao As String = parArquivoViewModel.NOME_ARQUIVO.Substring(indexPontoNomeArquivo + 1)

        Return New UploadArquivoJson(parArquivoViewModel.ARQUIVO, nomeArquivo, nomeExtencao)
    End Function

    ''' <summary>
    ''' Copies the view model into the JSON DTO section by section and appends one JSON item per
    ''' source item, so each list in the result has the same length as its source list.
    ''' </summary>
    Public Function ObterJson(parAlteracaoOrcamentariaViewModel As AlteracaoOrcamentariaWebServiceViewModel) As AlteracoesOrcamentariasDTOJson
        Dim retorno As New AlteracoesOrcamentariasDTOJson

        For Each item In parAlteracaoOrcamentariaViewModel.ALTERACAO_ORCAMENTARIA
            Dim alteracoesOrcamentariaJson As New AlteracoesOrcamentariaJson

            alteracoesOrcamentariaJson.categoriaEconomica = item.CATEGORIA_ECONOMICA
            ' Always sent as "00"; the view model's CODIGO_DETALHAMENTO_DESTINACAO_RECURSO is not
            ' read here.
            alteracoesOrcamentariaJson.codigoDetalhamentoDestinacaoRecurso = "00"
            alteracoesOrcamentariaJson.elemento = item.ELEMENTO
            alteracoesOrcamentariaJson.especificacaoFontesRecursos = item.ESPECIFICACAO_DESTINACAO_RECURSOS
            alteracoesOrcamentariaJson.grupoFontesRecursos = item.GRUPO_DESTINACAO_RECURSOS
            alteracoesOrcamentariaJson.grupoNaturezaDespesa = item.GRUPO_NATUREZA_DESPESA
            alteracoesOrcamentariaJson.idUso = item.ID_USO
            alteracoesOrcamentariaJson.modalidadeAplicacao = item.MODALIDADE_APLICACAO
            alteracoesOrcamentariaJson.numeroProjetoAtividade = item.NUMERO_PROJETO_ATIVIDADE
            alteracoesOrcamentariaJson.tipoAcao = item.TIPO_ACAO
            ' Pads to two digits, for example 3 becomes "03".
            alteracoesOrcamentariaJson.tipoAlteracao = item.TIPO_ALTERACAO.ToString("00")
            alteracoesOrcamentariaJson.unidadeOrcamentaria = item.UNIDADE_ORCAMENTARIA
            ' Pads to 13 integer digits and 2 decimals, for example 1234.5 becomes
            ' "0000000001234.50". Under a culture whose decimal separator is a comma, the format
            ' yields "0000000001234,50", and the Replace turns it into a dot; the format has no
            ' group separator, so the only comma is the decimal one.
            alteracoesOrcamentariaJson.valorAlteracao = item.VALOR_MOVIMENTO.ToString("0000000000000.00").Replace(",", ".")

            retorno.alteracoesOrcamentarias.Add(alteracoesOrcamentariaJson)
        Next

        retorno.anoOrcamento = parAlteracaoOrcamentariaViewModel.ANO_ORCAMENTO
        ' The "yyyy-MM-dd" pattern gives an ISO-style date such as "2020-03-15".
        retorno.dataLeiAutorizativa = parAlteracaoOrcamentariaViewModel.DATA_LEI_AUTORIZATIVA.ToString("yyyy-MM-dd")
        retorno.descricaoEmenta = parAlteracaoOrcamentariaViewModel.DESCRICAO_EMENTA

        For Each item In parAlteracaoOrcamentariaViewModel.DOCUMENTO_ALTERACAO_ORCAMENTARIA
            Dim documentoDTOTemp As New DocumentoJson

            ' File bytes are sent as Base64 text.
            documentoDTOTemp.arquivo = Convert.ToBase64String(item.ARQUIVO)
            documentoDTOTemp.nomeArquivo = item.NOME_ARQUIVO
            ' Overwrites the previous assignment: the text after the last backslash is kept and
            ' cut to at most 100 characters by Left, so "C:\docs\lei.pdf" becomes "lei.pdf". With
            ' no backslash, LastIndexOf gives -1 and the whole name is kept.
            documentoDTOTemp.nomeArquivo = Left(item.NOME_ARQUIVO.Substring(item.NOME_ARQUIVO.LastIndexOf("\") + 1), 100)

            retorno.documentos.Add(documentoDTOTemp)
        Next

        For Each item In parAlteracaoOrcamentariaViewModel.FONTE_RECURSOS_CREDITO_ADICIONAL
            Dim fontesRecursosDtoTemp As New FontesRecursoJson

            fontesRecursosDtoTemp.codigoFonteRecursos = item.CODIGO_FONTE_RECURSOS
            ' The format has no decimal places, so the value is written as a whole number padded
            ' to 11 digits, and a fixed ".0000" is appended. For example 1500 becomes
            ' "00000001500.0000"; any fractional part, if the value type has one, is rounded away
            ' by the format.
            fontesRecursosDtoTemp.valorFonteRecurso = item.VALOR_FONTE_RECURSO.ToString("00000000000") + ".0000"

            retorno.fontesRecursos.Add(fontesRecursosDtoTemp)
        Next

        retorno.indicativoLeiOriginal = parAlteracaoOrcamentariaViewModel.INDICATIVO_LEI_ORIGINAL
        retorno.naturezaTextoJuridico = parAlteracaoOrcamentariaViewModel.NATUREZA_TEXTO_JURIDICO
        retorno.numeroLeiAutorizativa = parAlteracaoOrcamentariaViewModel.NUMERO_LEI_AUTORIZATIVA
        retorno.numeroTextoJuridico = parAlteracaoOrcamentariaViewModel.NUMERO_TEXTO_JURIDICO

        For Each item In parAlteracaoOrcamentariaViewModel.PROJETO_ATIVIDADE
            Dim projetoAtividadeTemp As New ProjetosAtividadeJson

            projetoAtividadeTemp.descricaoObjetivoProjetoAtividade = item.DESCRICAO_OBJETIVO_PROJETO_ATIVIDADE
            projetoAtividadeTemp.descricaoProjetoAtividade = item.DESCRICAO_PROJETO_ATIVIDADE
            projetoAtividadeTemp.funcao = item.FUNCAO
            projetoAtividadeTemp.numeroProjetoAtividade = item.NUMERO_PROJETO_ATIVIDADE
            projetoAtividadeTemp.subFuncao = item.SUBFUNCAO
            projetoAtividadeTemp.tipoAcao = item.TIPO_ACAO

            retorno.projetosAtividades.Add(projetoAtividadeTemp)
        Next

        For Each item In parAlteracaoOrcamentariaViewModel.PUBLICIDADE_ALTERACAO_ORCAMENTARIA
            Dim publicidadeDTOTemp As New PublicidadeJson

            ' Same date pattern as the authorizing law date.
            publicidadeDTOTemp.dataPublicacao = item.DATA_PUBLICACAO.ToString("yyyy-MM-dd")
            publicidadeDTOTemp.nomeVeiculoComunicacao = item.NOME_VEICULO_COMUNICACAO
            publicidadeDTOTemp.numeroSequencial = item.NUMERO_SEQUENCIAL
            ' Pads the media type to two digits, for example 1 becomes "01".
            publicidadeDTOTemp.tipoMeioComunicacao = item.TIPO_MEIO_COMUNICACAO.ToString("00")
            publicidadeDTOTemp.urlPublicidade = ""
            retorno.publicidades.Add(publicidadeDTOTemp)
        Next

        ' Counts are taken from the source lists, which match the number of items the loops add.
        ' The budget-unit count is set before its loop, but it still matches because it reads the
        ' source list.
        retorno.quantidadeRegistrosAlteracaoOrcamentaria = parAlteracaoOrcamentariaViewModel.ALTERACAO_ORCAMENTARIA.Count
        retorno.quantidadeRegistrosDocumentoAlteracaoOrcamentaria = parAlteracaoOrcamentariaViewModel.DOCUMENTO_ALTERACAO_ORCAMENTARIA.Count
        retorno.quantidadeRegistrosFonteRecursosCreditoAdicionalAlteracaoOrcamentaria = parAlteracaoOrcamentariaViewModel.FONTE_RECURSOS_CREDITO_ADICIONAL.Count
        retorno.quantidadeRegistrosProjetoAtividadeAlteracaoOrcamentaria = parAlteracaoOrcamentariaViewModel.PROJETO_ATIVIDADE.Count
        retorno.quantidadeRegistrosPublicidadeAlteracaoOrcamentaria = parAlteracaoOrcamentariaViewModel.PUBLICIDADE_ALTERACAO_ORCAMENTARIA.Count
        retorno.quantidadeRegistrosUnidadeOrcamentariaAlteracaoOrcamentaria = parAlteracaoOrcamentariaViewModel.UNIDADE_ORCAMENTARIA.Count
        retorno.tipoTextoJuridico = parAlteracaoOrcamentariaViewModel.TIPO_TEXTO_JURIDICO

        For Each item In parAlteracaoOrcamentariaViewModel.UNIDADE_ORCAMENTARIA
            Dim unidadesOrcamentariaTemp As New UnidadesOrcamentariaJson

            unidadesOrcamentariaTemp.descricaoUnidadeOrcamentaria = item.DESCRICAO_UNIDADE_ORCAMENTARIA
            unidadesOrcamentariaTemp.codigoUnidadeGestora = item.CODIGO_UNIDADE_GESTORA
            unidadesOrcamentariaTemp.codigoUnidadeOrcamentaria = item.CODIGO_UNIDADE_ORCAMENTARIA

            retorno.unidadesOrcamentarias.Add(unidadesOrcamentariaTemp)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Every DAO query uses the same parIdFundamentoLegal. Header, files and publications are read
    ''' from parDataBasePA, and the other four lists are read from parDataBaseMvto. The result is
    ''' not serialized here; ObterJson does that.
    ''' </summary>
    Public Function Obter(parIdFundamentoLegal As Integer, parDataBasePA As DAODatabase, parDataBaseMvto As DAODatabase) As AlteracaoOrcamentariaWebServiceViewModel
        Dim alteracaoOrcamentariaWebService As New AlteracaoOrcamentariaWebServiceViewModel

        ' Obter AlteracaoOrcamentariaEnvioDTO, AlteracaoOrcamentariaDTO, ArquivoDTO, FonteRecursoDTO, ProjetoAtividadeDTO, PublicidadeDTO e UnidadeOrcamentariaDTO a partir do Dao
        Dim alteracaoOrcamentariaEnvio As AlteracaoOrcamentariaEnvioDTO = alteracaoOrcamentariaWebServiceDAO.ObterDadosAlteracaoOrcamentariaPrincipal(parIdFundamentoLegal, parDataBasePA)
        Dim listaAlteracaoOrcamentariaDTO As List(Of AlteracaoOrcamentariaDTO) = alteracaoOrcamentariaWebServiceDAO.ObterDadosAlteracaoOrcamentaria(parIdFundamentoLegal, parDataBaseMvto)
        Dim listaArquivoDTO As List(Of ArquivoDTO) = alteracaoOrcamentariaWebServiceDAO.ObterDadosArquivo(parIdFundamentoLegal, parDataBasePA)
        Dim listaFonteRecursoDTO As List(Of FonteRecursoDTO) = alteracaoOrcamentariaWebServiceDAO.ObterDadosFonteRecurso(parIdFundamentoLegal, parDataBaseMvto)
        Dim listaProjetoAtividadeDTO As List(Of ProjetoAtividadeDTO) = alteracaoOrcamentariaWebServiceDAO.ObterDadosProjetoAtividade(parIdFundamentoLegal, parDataBaseMvto)
        Dim listaPublicidadeDTO As List(Of PublicidadeDTO) = alteracaoOrcamentariaWebServiceDAO.ObterDadosPublicidade(parIdFundamentoLegal, parDataBasePA)
        Dim listaUnidadeOrcamentariaDTO As List(Of UnidadeOrcamentariaDTO) = alteracaoOrcamentariaWebServiceDAO.ObterDadosUnidadeOrcamentaria(parIdFundamentoLegal, parDataBaseMvto)

        ' Converter AlteracaoOrcamentariaEnvioDTO em AlteracaoOrcamentariaWebServiceViewModel
        alteracaoOrcamentariaWebService.ANO_ORCAMENTO = alteracaoOrcamentariaEnvio.ANO_ORCAMENTO
        alteracaoOrcamentariaWebService.TIPO_TEXTO_JURIDICO = alteracaoOrcamentariaEnvio.TIPO_TEXTO_JURIDICO
        alteracaoOrcamentariaWebService.NUMERO_TEXTO_JURIDICO = alteracaoOrcamentariaEnvio.NUMERO_TEXTO_JURIDICO
        alteracaoOrcamentariaWebService.DESCRICAO_EMENTA = alteracaoOrcamentariaEnvio.DESCRICAO_EMENTA
        alteracaoOrcamentariaWebService.INDICATIVO_LEI_ORIGINAL = alteracaoOrcamentariaEnvio.INDICATIVO_LEI_ORIGINAL
        ' The only header field reformatted here; the nature code becomes two digits, for example
        ' 2 becomes "02".
        alteracaoOrcamentariaWebService.NATUREZA_TEXTO_JURIDICO = alteracaoOrcamentariaEnvio.NATUREZA_TEXTO_JURIDICO.ToString("00")
        alteracaoOrcamentariaWebService.NUMERO_LEI_AUTORIZATIVA = alteracaoOrcamentariaEnvio.NUMERO_LEI_AUTORIZATIVA
        alteracaoOrcamentariaWebService.DATA_LEI_AUTORIZATIVA = alteracaoOrcamentariaEnvio.DATA_LEI_AUTORIZATIVA

        ' Converter os No-PAs obtidos em listas de AlteracaoOrcamentariaDTO, ArquivoDTO, FonteRecursoDTO, ProjetoAtividadeDTO, PublicidadeDTO e UnidadeOrcamentariaDTO
        ' em listas de AlteracaoOrcamentariaViewModel, ArquivoViewModel, FonteRecursoViewModel, ProjetoAtividadeViewModel, PublicidadeViewModel e UnidadeOrcamentariaViewModel
        alteracaoOrcamentariaWebService.ALTERACAO_ORCAMENTARIA = ListaAlteracaoOrcamentarioaDTOparaViewModel(listaAlteracaoOrcamentariaDTO)
        alteracaoOrcamentariaWebService.DOCUMENTO_ALTERACAO_ORCAMENTARIA = ListaArquivoDTOParaViewModel(listaArquivoDTO)
        alteracaoOrcamentariaWebService.FONTE_RECURSOS_CREDITO_ADICIONAL = ListaFonteRecursoDTOParaViewModel(listaFonteRecursoDTO)
        alteracaoOrcamentariaWebService.PROJETO_ATIVIDADE = ListaProjetoAtividadeDTOParaViewModel(listaProjetoAtividadeDTO)
        alteracaoOrcamentariaWebService.PUBLICIDADE_ALTERACAO_ORCAMENTARIA = ListaPublicidadeDTOParaViewModel(listaPublicidadeDTO)
        alteracaoOrcamentariaWebService.UNIDADE_ORCAMENTARIA = ListaUnidadeOrcamentariaDTOParaViewModel(listaUnidadeOrcamentariaDTO)

        Return alteracaoOrcamentariaWebService
    End Function

    ''' <summary>
    ''' Besides copying values, this recodes the budget unit, action type, expense nature and
    ''' resource source into the string pieces that ObterJson later sends.
    ''' </summary>
    Private Function ListaAlteracaoOrcamentarioaDTOparaViewModel(parListaAlteracaoOrcamentariaDTO As List(Of AlteracaoOrcamentariaDTO)) As List(Of AlteracaoOrcamentariaViewModel)
        Dim retorno As New List(Of AlteracaoOrcamentariaViewModel)

        For Each alteracaoOrcamentariaDTO In parListaAlteracaoOrcamentariaDTO
            Dim alteracaoOrcamentariaViewModel As New AlteracaoOrcamentariaViewModel

            ' Converter o No-PA AlteracaoOrcamentariaDTO em uma AlteracaoOrcamentariaViewModel
            alteracaoOrcamentariaViewModel.TIPO_ALTERACAO = alteracaoOrcamentariaDTO.ID_TIPO_DOTACAO
            ' Joins the agency code padded to 2 digits with the unit code padded to 3 digits, for
            ' example 5 and 12 give "05012". The value stays a string, so the leading zero is
            ' kept.
            alteracaoOrcamentariaViewModel.UNIDADE_ORCAMENTARIA = alteracaoOrcamentariaDTO.CODIGO_ORGAO.ToString("00") & alteracaoOrcamentariaDTO.CODIGO_UNIDADE.ToString("000")

            ' Destination 0 maps to "09" and 9 maps to "02"; any other value is sent as its own
            ' two-digit form, for example 1 becomes "01".
            If alteracaoOrcamentariaDTO.CODIGO_DESTINO = 0 Then
                alteracaoOrcamentariaViewModel.TIPO_ACAO = "09"
            ElseIf alteracaoOrcamentariaDTO.CODIGO_DESTINO = 9 Then
                alteracaoOrcamentariaViewModel.TIPO_ACAO = "02"
            Else
                alteracaoOrcamentariaViewModel.TIPO_ACAO = alteracaoOrcamentariaDTO.CODIGO_DESTINO.ToString("00")
            End If

            alteracaoOrcamentariaViewModel.NUMERO_PROJETO_ATIVIDADE = alteracaoOrcamentariaDTO.CODIGO_PROJETO_ATIVIDADE

            Dim despesas As String() = alteracaoOrcamentariaDTO.CODIGO_NATUREZA_DESPESA.Split("."c)

            alteracaoOrcamentariaViewModel.CATEGORIA_ECONOMICA = despesas(0)
            alteracaoOrcamentariaViewModel.GRUPO_NATUREZA_DESPESA = despesas(1)
            alteracaoOrcamentariaViewModel.MODALIDADE_APLICACAO = despesas(2)
            alteracaoOrcamentariaViewModel.ELEMENTO = despesas(3)
            ' Pads to four digits and slices by position, for example 1500 gives use "1", group
            ' "5" and "00" for characters 3 and 4. A value above 9999 produces more digits, and
            ' only the first four are read, so 12345 gives "1", "2" and "34".
            Dim aux As String = alteracaoOrcamentariaDTO.CODIGO_FONTE_RECURSO_TC.ToString("0000")
            alteracaoOrcamentariaViewModel.ID_USO = aux.Substring(0, 1)
            alteracaoOrcamentariaViewModel.GRUPO_DESTINACAO_RECURSOS = aux.Substring(1, 1)
            alteracaoOrcamentariaViewModel.CODIGO_DETALHAMENTO_DESTINACAO_RECURSO = aux.Substring(2, 2)
            ' Both detailing and specification take the same two characters.
            alteracaoOrcamentariaViewModel.ESPECIFICACAO_DESTINACAO_RECURSOS = aux.Substring(2, 2)
            alteracaoOrcamentariaViewModel.VALOR_MOVIMENTO = alteracaoOrcamentariaDTO.VALOR_MOVIMENTO

            ' Adicionar a AlteracaoOrcamentariaViewModel à lista retorno 
            retorno.Add(alteracaoOrcamentariaViewModel)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Keeps only the file name after the last backslash and uses that short name, together with
    ''' the record ID, to fetch the contents through a new ArquivoServico for each file.
    ''' </summary>
    Private Function ListaArquivoDTOParaViewModel(parListaArquivoDTO As List(Of ArquivoDTO)) As List(Of ArquivoViewModel)
        Dim retorno As New List(Of ArquivoViewModel)

        For Each arquivoDTO In parListaArquivoDTO
            Dim arquivoViewModel As New ArquivoViewModel

            ' Converter o No-PA ArquivoDTO em um ArquivoViewModel
            arquivoViewModel.NOME_ARQUIVO = arquivoDTO.NOME.Substring(arquivoDTO.NOME.LastIndexOf("\") + 1)
            arquivoViewModel.ARQUIVO = New ArquivoServico().ExtrairArquivo(arquivoDTO.ID, arquivoViewModel.NOME_ARQUIVO)

            ' Adicionar a ArquivoViewModel à lista retorno 
            retorno.Add(arquivoViewModel)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Maps CODIGO_EMENTA to the two-digit resource source code. The listed groups give a fixed
    ''' code, while 13, 52, 56 and 83 take ID_TIPO padded to two digits.
    ''' </summary>
    Private Function ListaFonteRecursoDTOParaViewModel(parListaFonteRecursoDTO As List(Of FonteRecursoDTO)) As List(Of FonteRecursoViewModel)
        Dim retorno As New List(Of FonteRecursoViewModel)

        ' 02 = 15,54,58,85
        ' 03 = 16,53,59,75,76,86
        ' 04 = 12,51,55,82
        ' 05 = 14,49,57,84
        ' 06 = 17,50,60,87

        For Each fonteRecursoDTO In parListaFonteRecursoDTO
            Dim fonteRecursoViewModel As New FonteRecursoViewModel

            ' Converter o No-PA FonteRecursoDTO em uma FonteRecursoViewModel
            Select Case fonteRecursoDTO.CODIGO_EMENTA
                Case 15, 54, 58, 85 : fonteRecursoViewModel.CODIGO_FONTE_RECURSOS = "02"
                Case 16, 53, 59, 75, 76, 86 : fonteRecursoViewModel.CODIGO_FONTE_RECURSOS = "03"
                Case 12, 51, 55, 82 : fonteRecursoViewModel.CODIGO_FONTE_RECURSOS = "04"
                Case 14, 49, 57, 84 : fonteRecursoViewModel.CODIGO_FONTE_RECURSOS = "05"
                Case 17, 50, 60, 87 : fonteRecursoViewModel.CODIGO_FONTE_RECURSOS = "06"
                Case 13, 52, 56, 83 : fonteRecursoViewModel.CODIGO_FONTE_RECURSOS = fonteRecursoDTO.ID_TIPO.ToString("00")

                ' These cases, and any value not listed, leave CODIGO_FONTE_RECURSOS unassigned.
                ' The item is still added with its amount, so ObterJson sends it with whatever
                ' default the view model holds.
                Case 61
                Case 62
                Case 63
                Case 64
                Case 65
                Case 66
                Case 67
                Case 68
                Case 69
                Case 70
                Case 71
                Case 72
                Case 73
                Case 74
                Case 77
                Case 78
                Case 79
                Case 80
                Case 81
            End Select

            fonteRecursoViewModel.VALOR_FONTE_RECURSO = fonteRecursoDTO.VALOR_FONTE_RECURSO

            ' Adicionar a FonteRecursoViewModel à lista retorno 
            retorno.Add(fonteRecursoViewModel)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' CODIGO_PROGRAMA is stored as SUBFUNCAO.
    ''' </summary>
    Private Function ListaProjetoAtividadeDTOParaViewModel(ListaProjetoAtividadeDTO As List(Of ProjetoAtividadeDTO)) As List(Of ProjetoAtividadeViewModel)
        Dim retorno As New List(Of ProjetoAtividadeViewModel)

        For Each projetoAtividadeItem In ListaProjetoAtividadeDTO
            Dim projetoAtividadeViewModel As New ProjetoAtividadeViewModel

            ' Converter o No-PA ProjetoAtividadeDTO em uma ProjetoAtividadeViewModel
            projetoAtividadeViewModel.FUNCAO = projetoAtividadeItem.CODIGO_FUNCAO
            projetoAtividadeViewModel.SUBFUNCAO = projetoAtividadeItem.CODIGO_PROGRAMA
            ' Only 0 is remapped, to "09". Unlike the budget-change mapping, destination 9 is kept
            ' as "09" here rather than becoming "02".
            projetoAtividadeViewModel.TIPO_ACAO = If(projetoAtividadeItem.CODIGO_DESTINO = 0, "09", projetoAtividadeItem.CODIGO_DESTINO.ToString("00"))
            projetoAtividadeViewModel.NUMERO_PROJETO_ATIVIDADE = projetoAtividadeItem.CODIGO_PROJETO_ATIVIDADE
            projetoAtividadeViewModel.DESCRICAO_PROJETO_ATIVIDADE = projetoAtividadeItem.DESCRICAO_PROJETO_ATIVIDADE
            projetoAtividadeViewModel.DESCRICAO_OBJETIVO_PROJETO_ATIVIDADE = projetoAtividadeItem.DESCRICAO_OBJETIVO

            ' Adicionar a ProjetoAtividadeViewModel à lista retorno 
            retorno.Add(projetoAtividadeViewModel)
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' A plain copy; date and media-type formatting happen later in ObterJson.
    ''' </summary>
    Private Function ListaPublicidadeDTOParaViewModel(parListaPublicidadeDTO As List(Of PublicidadeDTO)) As List(Of PublicidadeViewModel)
        Dim retorno As New List(Of PublicidadeViewModel)

        For Each publicidadeDTO In parListaPublicidadeDTO
            Dim publicidadeViewModel As New PublicidadeViewModel

            ' Converter o No-PA PublicidadeDTO em uma PublicidadeViewModel
            publicidadeViewModel.DATA_PUBLICACAO = publicidadeDTO.DATA_PUBLICACAO
            publicidadeViewModel.NUMERO_SEQUENCIAL = publicidadeDTO.NUMERO_SEQUENCIAL
            publicidadeViewModel.TIPO_MEIO_COMUNICACAO = publicidadeDTO.TIPO_MEIO_COMUNICACAO
            publicidadeViewModel.NOME_VEICULO_COMUNICACAO = publicidadeDTO.NOME_VEICULO_COMUNICACAO

            ' Adicionar a PublicidadeViewModel à lista retorno 
            retorno.Add(publicidadeViewModel)
        Next

        Return retorno
    End Function

    Private Function ListaUnidadeOrcamentariaDTOParaViewModel(parListaUnidadeOrcamentariaDTO As List(Of UnidadeOrcamentariaDTO)) As List(Of UnidadeOrcamentariaViewModel)
        Dim retorno As New List(Of UnidadeOrcamentariaViewModel)

        For Each unidadeOrcamentariaDTO In parListaUnidadeOrcamentariaDTO
            Dim unidadeOrcamentariaViewModel As New UnidadeOrcamentariaViewModel

            ' Converter o No-PA UnidadeOrcamentariaDTO em uma UnidadeOrcamentariaViewModel
            unidadeOrcamentariaViewModel.CODIGO_UNIDADE_ORCAMENTARIA = CInt(unidadeOrcamentariaDTO.CODIGO_ORGAO.ToString("00") & unidadeOrcamentariaDTO.CODIGO_UNIDADE.ToString("000"))
            unidadeOrcamentariaViewModel.DESCRICAO_UNIDADE_ORCAMENTARIA = unidadeOrcamentariaDTO.DESCRICAO_ORGAO_UNIDADE
            unidadeOrcamentariaViewModel.CODIGO_UNIDADE_GESTORA = unidadeOrcamentariaDTO.CODIGO_UNIDADE_GESTORA_TCE

            ' Adicionar a UnidadeOrcamentariaViewModel à lista retorno 
            retorno.Add(unidadeOrcamentariaViewModel)
        Next

        Return retorno
    End Function
End Class

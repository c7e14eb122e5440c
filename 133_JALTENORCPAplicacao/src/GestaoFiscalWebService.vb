' Loads fiscal management data for one year-bimester from three DAO queries and converts it into a
' JSON-ready DTO. Obter fetches the header, the fiscal component rows and the publicity rows, and
' private helpers map each row list into view models. ObterJson then turns that view model into
' string fields with fixed number and date formats, truncated texts and record counts. The
' constructor chooses the DAO factory, so every query in an instance goes through the same
' provider.
Imports GARMETIX.Financeira.Dominio
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports System.Configuration
Imports VBLibrary
Imports Newtonsoft.Json

Public Class GestaoFiscalWebService

    ''' <summary>
    ''' Default provider key; the constructor overwrites it with the DataProviderMock setting when
    ''' mocking is requested.
    ''' </summary>
    Private provider As String = "ado.net"
    Private factory As IDaoFactory
    Private gestaoFiscalWebServiceDAO As IGestaoFiscalWebServiceDAO

    ''' <summary>
    ''' The default factory and DAO are always built first; when dataProviderMock is True both are
    ''' rebuilt from the provider named by the DataProviderMock app setting in the executing
    ''' assembly's configuration file.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        factory = DaoFactories.GetFactory(provider)
        gestaoFiscalWebServiceDAO = factory.GestaoFiscalWebServiceDAO

        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            gestaoFiscalWebServiceDAO = factory.GestaoFiscalWebServiceDAO
        End If
    End Sub

    ''' <summary>
    ''' Both lists in the view model must be non-null, since each is enumerated and counted, and the
    ''' DTO's componentesFiscais and publicidades lists must already exist when Add is called.
    ''' </summary>
    Public Function ObterJson(ByVal parGestaoFiscalViewModel As GestaoFiscalWebServiceViewModel) As GestaoFiscalDTOJson
        Dim vGestaoFiscalDTOJson As New GestaoFiscalDTOJson()
        vGestaoFiscalDTOJson.ano = CStr(parGestaoFiscalViewModel.ANO)
        vGestaoFiscalDTOJson.bimestre = parGestaoFiscalViewModel.BIMESTRE

        For Each itemCF As ComponenteFiscalViewModel In parGestaoFiscalViewModel.COMPONENTEFISCAL
            Dim vComponenteFiscalDTOJSON As New ComponenteFiscalJson
            vComponenteFiscalDTOJSON.codigoComponente = CStr(itemCF.CODIGO_COMPONENTE)
            ' A value whose string form is non-empty is rounded to a whole number, zero-padded to
            ' 13 digits and given a literal .00, so 1234.4 becomes 0000000001234.00; an empty
            ' value becomes 0.00.
            vComponenteFiscalDTOJSON.valorComponente = If(Not String.IsNullOrEmpty(CStr(itemCF.VALOR_COMPONENTE)), CDec(itemCF.VALOR_COMPONENTE).ToString("0000000000000") & ".00", "0.00")

            vGestaoFiscalDTOJson.componentesFiscais.Add(vComponenteFiscalDTOJSON)
        Next

        For Each itemPB As PublicidadeRelatorioFiscalViewModel In parGestaoFiscalViewModel.PUBLICIDADERELATORIOFISCAL
            Dim vPublicidadeRelatorioFiscalJSON As New PublicidadeGestaoFiscalJson
            vPublicidadeRelatorioFiscalJSON.tipoRelatorioFiscal = CStr(itemPB.TIPO_RELATORIO_FISCAL)
            ' The publication date is written as a four-digit year, a two-digit month and a
            ' two-digit day joined by hyphens.
            vPublicidadeRelatorioFiscalJSON.dataPublicacao = itemPB.DATA_PUBLICACAO.ToString("yyyy-MM-dd")
            vPublicidadeRelatorioFiscalJSON.tipoMeioComunicacao = CStr(itemPB.TIPO_MEIO_COMUNICACAO)
            ' Description and URL are cut to their first 100 and 255 characters, and null or empty
            ' values become empty strings.
            vPublicidadeRelatorioFiscalJSON.descricaoVeiculoComunicacao = If(String.IsNullOrEmpty(itemPB.DESCRICAO_VEICULO_COMUNICACAO), "", Left(itemPB.DESCRICAO_VEICULO_COMUNICACAO, 100))
            vPublicidadeRelatorioFiscalJSON.urlPublicidade = If(String.IsNullOrEmpty(itemPB.URL), "", Left(itemPB.URL, 255))

            vGestaoFiscalDTOJson.publicidades.Add(vPublicidadeRelatorioFiscalJSON)
        Next

        ' Counts come from the view model lists, so they match the number of entries added above.
        vGestaoFiscalDTOJson.quantidadeRegistrosComponenteFiscal = CStr(parGestaoFiscalViewModel.COMPONENTEFISCAL.Count)
        vGestaoFiscalDTOJson.quantidadeRegistrosPublicidadeRelatorioFiscal = CStr(parGestaoFiscalViewModel.PUBLICIDADERELATORIOFISCAL.Count)

        Return vGestaoFiscalDTOJson
    End Function

    Public Function Obter(ByVal parAnoBimestre As String, ByVal parDataBaseIA As DAODatabase) As GestaoFiscalWebServiceViewModel
        Dim vGestaoFiscalWebServiceViewModel As New GestaoFiscalWebServiceViewModel

        ' All three queries use the same year-bimester key and database; the header supplies ANO
        ' and BIMESTRE, the latter converted to a string.
        Dim vGestaoFiscalDTO As GestaoFiscalDTO = gestaoFiscalWebServiceDAO.ObterDadosGestaoFiscal(parAnoBimestre, parDataBaseIA)
        Dim vListaComponenteFiscalDTO As List(Of ComponenteFiscalDTO) = gestaoFiscalWebServiceDAO.ObterDadosComponenteFiscal(parAnoBimestre, parDataBaseIA)
        Dim vListaPublicidadeRelatorioFiscalDTO As List(Of PublicidadeRelatorioFiscalDTO) = gestaoFiscalWebServiceDAO.ObterDadosPublicidade(parAnoBimestre, parDataBaseIA)

        vGestaoFiscalWebServiceViewModel.ANO = vGestaoFiscalDTO.ANO
        vGestaoFiscalWebServiceViewModel.BIMESTRE = CStr(vGestaoFiscalDTO.BIMESTRE)
        vGestaoFiscalWebServiceViewModel.COMPONENTEFISCAL = ListaComponenteFiscalDTOParaViewModel(vListaComponenteFiscalDTO)
        vGestaoFiscalWebServiceViewModel.PUBLICIDADERELATORIOFISCAL = ListaPublicidadeDTOParaViewModel(vListaPublicidadeRelatorioFiscalDTO)
        Return vGestaoFiscalWebServiceViewModel
    End Function

    ''' <summary>
    ''' Copies code and value from each DTO into a new view model, keeping the input order; an empty
    ''' list yields an empty list.
    ''' </summary>
    Private Function ListaComponenteFiscalDTOParaViewModel(ByVal parListaComponenteFiscalDTO As List(Of ComponenteFiscalDTO)) As List(Of ComponenteFiscalViewModel)
        Dim vListaComponenteFiscalViewModel As New List(Of ComponenteFiscalViewModel)

        For Each itemDTO As ComponenteFiscalDTO In parListaComponenteFiscalDTO
            Dim vComponenteFiscalViewModel As New ComponenteFiscalViewModel
            vComponenteFiscalViewModel.CODIGO_COMPONENTE = itemDTO.CODIGO_COMPONENTE
            vComponenteFiscalViewModel.VALOR_COMPONENTE = itemDTO.VALOR_COMPONENTE
            vListaComponenteFiscalViewModel.Add(vComponenteFiscalViewModel)
        Next

        Return vListaComponenteFiscalViewModel
    End Function

    ''' <summary>
    ''' Copies each publicity DTO's five fields into a new view model, in the same order as the
    ''' input.
    ''' </summary>
    Private Function ListaPublicidadeDTOParaViewModel(ByVal parListaPublicidadeDTO As List(Of PublicidadeRelatorioFiscalDTO)) As List(Of PublicidadeRelatorioFiscalViewModel)
        Dim vListaPublicidadeRelatorioFiscalViewModel As New List(Of PublicidadeRelatorioFiscalViewModel)

        For Each itemDTO As PublicidadeRelatorioFiscalDTO In parListaPublicidadeDTO
            Dim vPublicidadeRelatorioFiscalViewModel As New PublicidadeRelatorioFiscalViewModel
            vPublicidadeRelatorioFiscalViewModel.TIPO_RELATORIO_FISCAL = itemDTO.TIPO_RELATORIO_FISCAL
            vPublicidadeRelatorioFiscalViewModel.DATA_PUBLICACAO = itemDTO.DATA_PUBLICACAO
            vPublicidadeRelatorioFiscalViewModel.TIPO_MEIO_COMUNICACAO = itemDTO.TIPO_MEIO_COMUNICACAO
            vPublicidadeRelatorioFiscalViewModel.DESCRICAO_VEICULO_COMUNICACAO = itemDTO.DESCRICAO_VEICULO_COMUNICACAO
            vPublicidadeRelatorioFiscalViewModel.URL = itemDTO.URL
            vListaPublicidadeRelatorioFiscalViewModel.Add(vPublicidadeRelatorioFiscalViewModel)
        Next

        Return vListaPublicidadeRelatorioFiscalViewModel
    End Function

End Class

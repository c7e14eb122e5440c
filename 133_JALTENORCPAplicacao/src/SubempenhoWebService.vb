' Prepares one sub-commitment for a web service. Obter reads its header and item rows from the
' movement database through the DAO and builds a view model, and ObterJson formats that view model
' into the text fields of the JSON object. The items query needs the commitment number, sequence
' and year from the header, so the header must be read first. The constructor can swap the ado.net
' DAO for one named by the DataProviderMock setting.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio

Public Class SubempenhoWebService
    Private provider As String = "ado.net"
    Private factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private subempenhoWebServiceDAO As ISubEmpenhoWebServiceDAO = factory.SubempenhoWebServiceDAO

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            subempenhoWebServiceDAO = factory.SubempenhoWebServiceDAO
        End If
    End Sub
    Public Function ObterJson(parEmpenhoViewModel As SubempenhoWebServiceViewModel) As SubEmpenhoJson
        Dim lSubempenhoJson As New SubEmpenhoJson()

        lSubempenhoJson.dataEmissao = parEmpenhoViewModel.DATA_EMISSAO.ToString("yyyy-MM-dd")
        ' Apostrophes are stripped from the history text before it is sent.
        lSubempenhoJson.descricaoHistorico = parEmpenhoViewModel.DESCRICAO_HISTORICO.Replace("'", "")
        lSubempenhoJson.numeroEmpenho = CStr(parEmpenhoViewModel.NUMERO_EMPENHO)
        lSubempenhoJson.numeroSubempenho = CStr(parEmpenhoViewModel.NUMERO_SUBEMPENHO)
        lSubempenhoJson.unidadeOrcamentaria = parEmpenhoViewModel.UNIDADE_ORCAMENTARIA
        ' Thirteen integer digits and two decimals, with any comma turned into a dot so the output
        ' does not depend on the culture: 1234.5 becomes 0000000001234.50.
        lSubempenhoJson.valorSubempenho = parEmpenhoViewModel.VALOR_SUBEMPENHO.ToString("0000000000000.00").Replace(",", ".")
        Return lSubempenhoJson
    End Function

    Public Function Obter(nrSequencia As Long, cdUnidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As SubempenhoWebServiceViewModel
        Dim lSubempenhoWebServiceViewModel As New SubempenhoWebServiceViewModel()
        Dim lSubempenhoDTO As SubEmpenhoDTO = subempenhoWebServiceDAO.ObterDadosSubempenho(nrSequencia, cdUnidadeGestora, parDataBaseMvto)
        ' The item query is keyed by fields of the header just read, so the header lookup has to
        ' succeed first.
        Dim lListaItensSubempenho As List(Of ItemEmpenhoDTO) = subempenhoWebServiceDAO.ObterDadosItensSubempenho(lSubempenhoDTO.NUMERO_EMPENHO, lSubempenhoDTO.NUMERO_SEQUENCIA_SUBEMPENHO, lSubempenhoDTO.DATA_ANO_EMISSAO, cdUnidadeGestora, parDataBaseMvto)

        ' A two-digit organ code followed by a three-digit unit code: 5 and 12 give 05012.
        lSubempenhoWebServiceViewModel.UNIDADE_ORCAMENTARIA = lSubempenhoDTO.CODIGO_ORGAO.ToString("00") & lSubempenhoDTO.CODIGO_UNIDADE.ToString("000")
        lSubempenhoWebServiceViewModel.NUMERO_EMPENHO = lSubempenhoDTO.NUMERO_EMPENHO
        lSubempenhoWebServiceViewModel.NUMERO_SUBEMPENHO = lSubempenhoDTO.NUMERO_SEQUENCIA_SUBEMPENHO
        lSubempenhoWebServiceViewModel.VALOR_SUBEMPENHO = lSubempenhoDTO.VALOR_EMPENHADO
        ' Item descriptions are joined with no separator. Count on the string is the LINQ count of
        ' its characters, so the text is cut to its first 2048 characters.
        lSubempenhoWebServiceViewModel.DESCRICAO_HISTORICO = String.Join("", lListaItensSubempenho.Select((Function(a) a.DESCRICAO_ITEM)))
        If lSubempenhoWebServiceViewModel.DESCRICAO_HISTORICO.Count > 2048 Then
            lSubempenhoWebServiceViewModel.DESCRICAO_HISTORICO = lSubempenhoWebServiceViewModel.DESCRICAO_HISTORICO.Substring(0, 2048)
        End If
        lSubempenhoWebServiceViewModel.DATA_EMISSAO = lSubempenhoDTO.DATA_EMISSAO_SUBEMPENHO

        Return lSubempenhoWebServiceViewModel
    End Function
End Class

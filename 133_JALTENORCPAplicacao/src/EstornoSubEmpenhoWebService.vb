' Reads one reversal record, identified by sequence number and management-unit code, and assembles
' its view model from several DAO lookups. Those lookups give the record itself, its reversal
' number, its items, and the history texts used as fallbacks for the reason. ObterJson then turns
' that view model into a JSON object with fixed text formats for the date and the amount. The
' constructor picks the DAO the same way the other web-service classes do. The two public methods
' are independent, but ObterJson expects the view model shape that Obter fills.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports System.Configuration
Imports VBLibrary
Imports CP.Geral
Imports System.Linq

Public Class EstornoSubEmpenhoWebService

    Private provider As String
    Private factory As IDaoFactory
    Private estornoSubEmpenhoWebServiceDAO As IEstornoSubEmpenhoWebServiceDAO

    ''' <summary>
    ''' Builds the "ado.net" DAO, then replaces it with the mock provider named in this assembly's
    ''' config when dataProviderMock is set. Mapping here is manual, so no AutoMapper setup is
    ''' needed.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        provider = "ado.net"
        factory = DaoFactories.GetFactory(provider)
        estornoSubEmpenhoWebServiceDAO = factory.EstornoSubEmpenhoWebServiceDAO

        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            estornoSubEmpenhoWebServiceDAO = factory.EstornoSubEmpenhoWebServiceDAO
        End If

    End Sub

    ''' <summary>
    ''' Copies the view model into the JSON object and turns the date and amount into fixed-format
    ''' strings.
    ''' </summary>
    Public Function ObterJson(ByVal EstornoSubEmpenhoViewModel As EstornoSubEmpenhoWebServiceViewModel) As EstornoSubEmpenhoJson

        Dim estornoSubEmpenhoJson As New EstornoSubEmpenhoJson

        ' A custom format gives year-month-day with dashes, e.g. "2019-03-07", whatever the
        ' current culture.
        estornoSubEmpenhoJson.dataEstornoSubempenho = EstornoSubEmpenhoViewModel.DATA_ESTORNO_SUBEMPENHO.ToString("yyyy-MM-dd")
        ' Single quotes are removed from the reason, not escaped; the other text fields pass
        ' through unchanged.
        estornoSubEmpenhoJson.descricaoMotivoEstorno = EstornoSubEmpenhoViewModel.DESCRICAO_MOTIVO_ESTORNO.Replace("'", "")
        estornoSubEmpenhoJson.numeroEmpenho = EstornoSubEmpenhoViewModel.NUMERO_EMPENHO
        estornoSubEmpenhoJson.numeroSubempenho = EstornoSubEmpenhoViewModel.NUMERO_SUBEMPENHO
        estornoSubEmpenhoJson.numeroEstornoSubempenho = EstornoSubEmpenhoViewModel.NUMERO_ESTORNO_SUBEMPENHO
        estornoSubEmpenhoJson.unidadeOrcamentaria = EstornoSubEmpenhoViewModel.UNIDADE_ORCAMENTARIA
        ' The pattern pads to 13 integer digits and 2 decimals with no grouping. Replace then
        ' turns a culture's comma decimal separator into a dot. Example: 1234.5 formats as
        ' "0000000001234,50" under a comma culture and ends as "0000000001234.50".
        estornoSubEmpenhoJson.valorEstornoSubempenho = EstornoSubEmpenhoViewModel.VALOR_ESTORNO_SUBEMPENHO.ToString("0000000000000.00").Replace(",", ".")

        Return estornoSubEmpenhoJson

    End Function

    ''' <summary>
    ''' Método que obtém os dados do Estorno de SubEmpenho
    ''' </summary>
    ''' <remarks>INC0043672 - 08/11/2018</remarks>
    Public Function Obter(ByVal nrSequencia As Long, ByVal cdUnidadeGestora As Integer, ByVal parDataBaseMvto As DAODatabase) As EstornoSubEmpenhoWebServiceViewModel

        ' Fields are filled step by step from the main DTO. The later DAO calls reuse its empenho
        ' number, sub-number, emission year, movement date and id as keys.
        Dim estornoSubEmpenhoWebServiceViewModel As New EstornoSubEmpenhoWebServiceViewModel

        Dim estornoSubEmpenhoDTO As EstornoSubEmpenhoDTO = estornoSubEmpenhoWebServiceDAO.ObterDadosEstornoSubEmpenho(nrSequencia, cdUnidadeGestora, parDataBaseMvto)

        ' The budget-unit code is a two-digit organ followed by a three-digit unit. Example: organ
        ' 7 and unit 12 give "07012".
        estornoSubEmpenhoWebServiceViewModel.UNIDADE_ORCAMENTARIA = estornoSubEmpenhoDTO.CODIGO_ORGAO.ToString("00") + estornoSubEmpenhoDTO.CODIGO_UNIDADE.ToString("000")
        estornoSubEmpenhoWebServiceViewModel.NUMERO_EMPENHO = estornoSubEmpenhoDTO.NUMERO_EMPENHO
        estornoSubEmpenhoWebServiceViewModel.NUMERO_SUBEMPENHO = estornoSubEmpenhoDTO.NUMERO_SEQUENCIA_SUBEMPENHO

        ' The reversal number comes from its own DAO query, keyed by sequence, empenho, emission
        ' year, movement date and management unit.
        Dim numeroEstorno As Integer = estornoSubEmpenhoWebServiceDAO.ObterNumeroEstorno(nrSequencia, estornoSubEmpenhoDTO.NUMERO_EMPENHO, estornoSubEmpenhoDTO.DATA_ANO_EMISSAO, estornoSubEmpenhoDTO.DATA_MOVIMENTO, cdUnidadeGestora, parDataBaseMvto)

        estornoSubEmpenhoWebServiceViewModel.NUMERO_ESTORNO_SUBEMPENHO = numeroEstorno
        estornoSubEmpenhoWebServiceViewModel.DATA_ESTORNO_SUBEMPENHO = estornoSubEmpenhoDTO.DATA_MOVIMENTO

        ' The first item lookup includes the reversal's sequence number.
        Dim listaItens As List(Of ItemEmpenhoDTO) = estornoSubEmpenhoWebServiceDAO.ObterDadosItensEstornoSubEmpenho(nrSequencia,
                                                                                                                    estornoSubEmpenhoDTO.NUMERO_EMPENHO,
                                                                                                                    estornoSubEmpenhoDTO.NUMERO_SEQUENCIA_SUBEMPENHO,
                                                                                                                    estornoSubEmpenhoDTO.DATA_ANO_EMISSAO,
                                                                                                                    cdUnidadeGestora,
                                                                                                                    estornoSubEmpenhoDTO.ID_EMPENHO,
                                                                                                                    parDataBaseMvto)

        ' The retry passes 0 in place of nrSequencia and keeps every other key the same.
        If (listaItens.Count = 0) Then
            'INC0041039 - Alterando pois não estava encontrando itens
            listaItens = estornoSubEmpenhoWebServiceDAO.ObterDadosItensEstornoSubEmpenho(0,
                                                                                     estornoSubEmpenhoDTO.NUMERO_EMPENHO,
                                                                                     estornoSubEmpenhoDTO.NUMERO_SEQUENCIA_SUBEMPENHO,
                                                                                     estornoSubEmpenhoDTO.DATA_ANO_EMISSAO,
                                                                                     cdUnidadeGestora,
                                                                                     estornoSubEmpenhoDTO.ID_EMPENHO,
                                                                                     parDataBaseMvto)
        End If

        'INC0043672 - Alterado a regra para obter o Motivo do Estorno do SubEmpenho. Segue a ordem:
        '1ª) Soma da Descrição dos Itens da SubAIDOF.
        '2ª) Se não possui itens: descrição do Complemento de Histórico.
        '3ª) Se não possui complemento de histórico: descrição do Histórico Padrão.
        If listaItens.Count = 0 Then

            ' VB's = treats Nothing and "" as equal, so a missing complement also falls through to
            ' the standard history.
            estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO = estornoSubEmpenhoWebServiceDAO.ObterDadosComplementoHistorico(estornoSubEmpenhoDTO.NUMERO_COMPLEMENTO_HISTORICO, cdUnidadeGestora, parDataBaseMvto)
            If estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO = "" Then
                estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO = estornoSubEmpenhoWebServiceDAO.ObterDadosHistoricoPadrao(estornoSubEmpenhoDTO.CODIGO_HISTORICO_PADRAO, parDataBaseMvto)
            End If

        Else
            ' Item descriptions are joined with no separator, in the order the DAO returned them.
            estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO = String.Join("", listaItens.Select(Function(a) a.DESCRICAO_ITEM))
        End If

        ' Count here is the LINQ character count of the string. Any source of the reason, items or
        ' histories alike, is cut to its first 255 characters.
        If estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO.Count > 255 Then
            estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO = estornoSubEmpenhoWebServiceViewModel.DESCRICAO_MOTIVO_ESTORNO.Substring(0, 255)
        End If

        estornoSubEmpenhoWebServiceViewModel.VALOR_ESTORNO_SUBEMPENHO = estornoSubEmpenhoDTO.VALOR_MOVIMENTO

        Return estornoSubEmpenhoWebServiceViewModel

    End Function

End Class

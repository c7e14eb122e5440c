' Builds view models for PrestacaoContaAdiantamento rows: each DAO row is copied field by field,
' and its item descriptions are fetched with a second DAO call and joined into one text. Unlike
' the other services, the provider, factory and DAO are instance fields, so each instance owns its
' DAO and mock mode affects only that instance. The constructor picks the DAO before any query can
' run, and Dispose releases it.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports System.Configuration

Public Class PrestacaoContaAdiantamentoServico
    Implements IPrestacaoContaAdiantamentoServico

#Region "Atributos"
    ''' <summary>
    ''' Set only in mock mode; the default branch passes "ado.net" straight to the factory and
    ''' leaves this Nothing.
    ''' </summary>
    Private provider As String
    Private factory As IDaoFactory
    Private prestacaoContaAdiantamentoDAO As IPrestacaoContaAdiantamentoDAO
#End Region

#Region "Construtor"

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            prestacaoContaAdiantamentoDAO = factory.PrestacaoContaAdiantamentoDAO
        Else
            factory = DaoFactories.GetFactory("ado.net")
            prestacaoContaAdiantamentoDAO = factory.PrestacaoContaAdiantamentoDAO
        End If
        AutoMapperConfig.InicializarAutoMapperEmpenho()
    End Sub

#End Region

#Region "Dispose"

    Public Sub Dispose() Implements IDisposable.Dispose
        prestacaoContaAdiantamentoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Privados"

    Private Function ObterPrestacaoContaAdiantamento(parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO,
                                                     parDataBaseMovto As DAODatabase) As List(Of PrestacaoContaAdiantamento)

        Return prestacaoContaAdiantamentoDAO.ObterPrestacaoContaAdiantamento(parParametroPrestacaoContaAdiantamento, parDataBaseMovto)

    End Function

    Private Function ObterDescItensEmpenho(ByVal parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO,
                                           ByVal parNrEmpenho As Integer, ByVal parAnoEmissao As Integer, ByVal parUnidadeGestora As Integer,
                                           ByVal parDataBaseMovto As DAODatabase) As String

        Dim lstPrestacaoContaAdiantamento As List(Of PrestacaoContaAdiantamento) = prestacaoContaAdiantamentoDAO.ObterDescItensEmpenho(parParametroPrestacaoContaAdiantamento, parNrEmpenho, parAnoEmissao, parUnidadeGestora, parDataBaseMovto)

        ' Two line breaks put a blank line between item descriptions.
        Dim sLinha As String = Environment.NewLine & Environment.NewLine 'separação de linhas

        ' Example: descriptions A and B give A, two line breaks, then B; a single row gives its
        ' text alone, and no rows give an empty string.
        Return String.Join(sLinha, lstPrestacaoContaAdiantamento.Select(Function(x) x.NaturezaItemDespesa).ToArray)

    End Function

#End Region

#Region "Informações do Empenho"

    Public Function ObterDadosPrestacaoContaAdiantamento(ByVal parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO, ByVal parDataBaseMovto As DAODatabase) As List(Of PrestacaoContaAdiantamentoViewModel) Implements IPrestacaoContaAdiantamentoServico.ObterDadosPrestacaoContaAdiantamento

        Dim lstPrestacaoContaAdiantamentoViewModel As New List(Of PrestacaoContaAdiantamentoViewModel)
        Dim lstPrestacaoContaAdiantamento As List(Of PrestacaoContaAdiantamento) = ObterPrestacaoContaAdiantamento(parParametroPrestacaoContaAdiantamento, parDataBaseMovto)
        Dim sAnoEmissao As String

        For Each vPEmpenhos As PrestacaoContaAdiantamento In lstPrestacaoContaAdiantamento

            ' The four-digit year of DataEmpenho, turned back into an integer below, is the issue
            ' year used to find that row's items.
            sAnoEmissao = Format(CType(vPEmpenhos.DataEmpenho, Date), "yyyy")

            Dim empenho As New PrestacaoContaAdiantamentoViewModel

            empenho.NumeroEmpenho = CStr(vPEmpenhos.NumeroEmpenho)
            empenho.DataEmpenho = vPEmpenhos.DataEmpenho
            empenho.Vlempenhado = vPEmpenhos.Vlempenhado
            empenho.VlTotal = vPEmpenhos.VlTotal
            empenho.VlRestosAPrestar = vPEmpenhos.VlRestosAPrestar
            empenho.CdDespesa = vPEmpenhos.CdDespesa
            empenho.VlRestituicao = vPEmpenhos.VlRestituicao
            empenho.VlPago = vPEmpenhos.VlPago
            empenho.DataRecebimento = vPEmpenhos.DataRecebimento
            empenho.DataPrestConta = vPEmpenhos.DataPrestConta
            empenho.Prestador = vPEmpenhos.Prestador
            ' Runs one extra DAO query per row, with the same parameters plus the row's number,
            ' year and UnidadeGestora.
            empenho.NaturezaItemDespesa = ObterDescItensEmpenho(parParametroPrestacaoContaAdiantamento, vPEmpenhos.NumeroEmpenho, CInt(sAnoEmissao), vPEmpenhos.UnidadeGestora, parDataBaseMovto)
            ' ValorEmpenho repeats VlTotal, while the granted amount adds paid and refunded
            ' values: VlPago 800 and VlRestituicao 200 give 1000.
            empenho.ValorEmpenho = vPEmpenhos.VlTotal
            empenho.ValorConcedidoEmpenho = vPEmpenhos.VlPago + vPEmpenhos.VlRestituicao

            lstPrestacaoContaAdiantamentoViewModel.Add(empenho)

        Next

        Return lstPrestacaoContaAdiantamentoViewModel

    End Function

#End Region

End Class

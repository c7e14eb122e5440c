' Supplies fixed payment and disbursement data for IPagamentoEmpenhoWebServiceDAO and ignores
' every argument, including the date range. Each method returns three records with the same keys
' (organ 1, unit 1, empenho "321654", sub-sequence 1, date 2021-01-01) that differ only in amount.
' Any grouping by those keys therefore collapses them into one group. No state is kept between
' calls.
Imports VBLibrary
Imports Newtonsoft.Json
Imports JALTENOR.CP.Dominio

Public Class PagamentoEmpenhoWebServiceDAOMock
    Implements IPagamentoEmpenhoWebServiceDAO

    ''' <summary>
    ''' Dispose only suppresses finalization; nothing is held that needs releasing.
    ''' </summary>
    Public Sub Dispose() Implements IPagamentoEmpenhoWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The three VALOR_MOVIMENTO amounts 123456.89, 1.22 and 98765.22 add up to 222223.33, the
    ''' total that code summing per empenho should reach.
    ''' </summary>
    Public Function ObterDadosPagamentoEmpenho(nrEmpenho As String, nrSequencia As Long, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, parDataBaseMvto As DAODatabase) As List(Of PagamentoEmpenhoDTO) Implements IPagamentoEmpenhoWebServiceDAO.ObterDadosPagamentoEmpenho

        Dim listaDados As List(Of PagamentoEmpenhoDTO) = New List(Of PagamentoEmpenhoDTO)
        Dim pagamentoEmpenho As PagamentoEmpenhoDTO = New PagamentoEmpenhoDTO()

        pagamentoEmpenho.CODIGO_CATEGORIA_EMPENHO = 1
        pagamentoEmpenho.CODIGO_ORGAO = 1
        pagamentoEmpenho.CODIGO_UNIDADE = 1
        ' All four dates are the same 2021-01-01, so no exigibility, justification or accounts
        ' deadline falls after the movement date.
        pagamentoEmpenho.DATA_EXIGIBILIDADE = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_JUSTIFICATIVA = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_MOVIMENTO = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_PRAZO_PRESTACAO_CONTAS = New Date(2021, 1, 1)
        pagamentoEmpenho.NUMERO_EMPENHO = "321654"
        pagamentoEmpenho.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        pagamentoEmpenho.VALOR_MOVIMENTO = 123456.89

        listaDados.Add(pagamentoEmpenho)

        ' A new instance is created before each refill, so every list entry is its own object with
        ' its own amount.
        pagamentoEmpenho = New PagamentoEmpenhoDTO()

        pagamentoEmpenho.CODIGO_CATEGORIA_EMPENHO = 1
        pagamentoEmpenho.CODIGO_ORGAO = 1
        pagamentoEmpenho.CODIGO_UNIDADE = 1
        pagamentoEmpenho.DATA_EXIGIBILIDADE = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_JUSTIFICATIVA = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_MOVIMENTO = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_PRAZO_PRESTACAO_CONTAS = New Date(2021, 1, 1)
        pagamentoEmpenho.NUMERO_EMPENHO = "321654"
        pagamentoEmpenho.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        pagamentoEmpenho.VALOR_MOVIMENTO = 1.22

        listaDados.Add(pagamentoEmpenho)

        pagamentoEmpenho = New PagamentoEmpenhoDTO()

        pagamentoEmpenho.CODIGO_CATEGORIA_EMPENHO = 1
        pagamentoEmpenho.CODIGO_ORGAO = 1
        pagamentoEmpenho.CODIGO_UNIDADE = 1
        pagamentoEmpenho.DATA_EXIGIBILIDADE = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_JUSTIFICATIVA = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_MOVIMENTO = New Date(2021, 1, 1)
        pagamentoEmpenho.DATA_PRAZO_PRESTACAO_CONTAS = New Date(2021, 1, 1)
        pagamentoEmpenho.NUMERO_EMPENHO = "321654"
        pagamentoEmpenho.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        pagamentoEmpenho.VALOR_MOVIMENTO = 98765.22

        listaDados.Add(pagamentoEmpenho)

        Return listaDados
    End Function

    ''' <summary>
    ''' dtInicial and dtFinal are not applied; all three disbursements are dated 2021-01-01 whatever
    ''' range is requested.
    ''' </summary>
    Public Function ObterDadosDesembolsoPlanoUnico(nrEmpenho As String, nrSequencia As Long, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, dtInicial As Date, dtFinal As Date, parDataBaseMvto As DAODatabase) As List(Of DesembolsoPlanoUnicoDTO) Implements IPagamentoEmpenhoWebServiceDAO.ObterDadosDesembolsoPlanoUnico
        Dim listaDados As List(Of DesembolsoPlanoUnicoDTO) = New List(Of DesembolsoPlanoUnicoDTO)
        ' objLP is reused as a variable but is assigned a new DTO before each of the three rows.
        Dim objLP = New DesembolsoPlanoUnicoDTO


        objLP.CODIGO_ORGAO = 1
        objLP.CODIGO_UNIDADE = 1
        objLP.NUMERO_EMPENHO = "321654"
        objLP.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        objLP.DATA_PAGAMENTO = New Date(2021, 1, 1)
        ' Account codes are strings, and all three rows use the same accounting account "12345"
        ' and current account "123456789".
        objLP.CODIGO_CONTA_CONTABIL = "12345"
        objLP.CODIGO_CONTA_CORRENTE = "123456789"
        objLP.VALOR_DESEMBOLSO = 10.5
        listaDados.Add(objLP)

        objLP = New DesembolsoPlanoUnicoDTO


        objLP.CODIGO_ORGAO = 1
        objLP.CODIGO_UNIDADE = 1
        objLP.NUMERO_EMPENHO = "321654"
        objLP.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        objLP.DATA_PAGAMENTO = New Date(2021, 1, 1)
        objLP.CODIGO_CONTA_CONTABIL = "12345"
        objLP.CODIGO_CONTA_CORRENTE = "123456789"
        objLP.VALOR_DESEMBOLSO = 100.5
        listaDados.Add(objLP)

        objLP = New DesembolsoPlanoUnicoDTO


        objLP.CODIGO_ORGAO = 1
        objLP.CODIGO_UNIDADE = 1
        objLP.NUMERO_EMPENHO = "321654"
        objLP.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        objLP.DATA_PAGAMENTO = New Date(2021, 1, 1)
        objLP.CODIGO_CONTA_CONTABIL = "12345"
        objLP.CODIGO_CONTA_CORRENTE = "123456789"
        ' The disbursements 10.5, 100.5 and 9875.5 total 9986.5, far below the 222223.33 in
        ' payments that ObterDadosPagamentoEmpenho returns for the same empenho.
        objLP.VALOR_DESEMBOLSO = 9875.5
        listaDados.Add(objLP)

        Return listaDados
    End Function

End Class

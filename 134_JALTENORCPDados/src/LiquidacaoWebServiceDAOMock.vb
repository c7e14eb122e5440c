' Returns fixed settlement data for ILiquidacaoWebServiceDAO and ignores the empenho number,
' sequence, unit, dates and database passed in. The empenho "321654", sub-sequence 1 and date
' 2021-01-01 match those returned by the PagamentoEmpenho mock.
Imports VBLibrary
Imports JALTENOR.CP.Dominio
Imports Newtonsoft.Json

Public Class LiquidacaoWebServiceDAOMock
    Implements ILiquidacaoWebServiceDAO

    Public Sub Dispose() Implements ILiquidacaoWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' NUMERO_EMPENHO and DATA_MOVIMENTO are fixed rather than echoed from nrEmpenho and
    ''' dtMovimento, so a caller that matches on its own keys will see different values.
    ''' </summary>
    Public Function ObterDadosLiquidacao(nrEmpenho As String, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, parDataBaseMvto As DAODatabase) As LiquidacaoDTO Implements ILiquidacaoWebServiceDAO.ObterDadosLiquidacao

        Dim objLiquidacao = New LiquidacaoDTO()

        objLiquidacao.CODIGO_ORGAO = 1
        objLiquidacao.CODIGO_UNIDADE = 1
        objLiquidacao.CODIGO_UNIDADE_GESTORA = 1
        objLiquidacao.DATA_MOVIMENTO = New Date(2021, 1, 1)
        objLiquidacao.NUMERO_EMPENHO = "321654"
        objLiquidacao.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        objLiquidacao.VALOR = 123456.89

        Return objLiquidacao
    End Function

    ''' <summary>
    ''' Returns one supporting document of type 14 whose value, 123456.89, equals the settlement
    ''' VALOR above.
    ''' </summary>
    Public Function ObterDadosDocumentoComprobatorio(nrEmpenho As String, nrSequenciaSubempenho As Integer, cdunidadeGestora As Integer, dtMovimento As Date, parDataBaseMvto As DAODatabase) As List(Of DocumentoComprobatorioDTO) Implements ILiquidacaoWebServiceDAO.ObterDadosDocumentoComprobatorio
        Dim lista As List(Of DocumentoComprobatorioDTO) = New List(Of DocumentoComprobatorioDTO)
        Dim objDocumento = New DocumentoComprobatorioDTO()

        objDocumento.DATA_EMISSAO = New Date(2021, 1, 1)
        objDocumento.ID_TIPO_DOCUMENTO = 14
        objDocumento.NUMERO_DOCUMENTO = "12300"
        objDocumento.NUMERO_NOTA_FISCAL_ELETRONICA = "Teste nota fiscal"
        objDocumento.VALOR_DOCUMENTO = 123456.89

        lista.Add(objDocumento)
        Return lista
    End Function


End Class

' Returns a fixed list of payment-reversal records through IEstornoPagamentoWebServiceDAO. The
' empenho, sequence, year, unit, date and database arguments are all ignored. Each call builds
' three new records that share organ, unit, dates, empenho and sequence, and differ only in VALOR.
Imports JALTENOR.CP.Dados.Interfaces
Imports JALTENOR.CP.Dominio
Imports VBLibrary

Public Class EstornoPagamentoWebServiceDAOMock
    Implements IEstornoPagamentoWebServiceDAO

#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region 'Destrutores

    ''' <summary>
    ''' The result always has Count 3, whatever nrEmpenho or dtMovimento is passed.
    ''' </summary>
    Function ObterDadosEstornoPagamento(nrEmpenho As String, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, parDataBaseMvto As DAODatabase) As List(Of EstornoPagamentoDTO) Implements IEstornoPagamentoWebServiceDAO.ObterDadosEstornoPagamento
        Dim estornoPagamentoDTOInstance As EstornoPagamentoDTO
        Dim estornoPagamentoList As New List(Of EstornoPagamentoDTO)

        estornoPagamentoDTOInstance = New EstornoPagamentoDTO
        estornoPagamentoDTOInstance.CODIGO_ORGAO = 1
        estornoPagamentoDTOInstance.CODIGO_UNIDADE = 1
        estornoPagamentoDTOInstance.DATA_MOVIMENTO = New Date(2021, 2, 2)
        estornoPagamentoDTOInstance.DATA_PAGAMENTO = New Date(2021, 2, 2)
        estornoPagamentoDTOInstance.NUMERO_EMPENHO = "12"
        estornoPagamentoDTOInstance.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        ' The three VALOR amounts are 1.00, 12345.65 and 987654.1. Summed, they give 1000000.75,
        ' which is a quick check for code that totals the list.
        estornoPagamentoDTOInstance.VALOR = 1.00
        estornoPagamentoList.Add(estornoPagamentoDTOInstance)

        estornoPagamentoDTOInstance = New EstornoPagamentoDTO
        estornoPagamentoDTOInstance.CODIGO_ORGAO = 1
        estornoPagamentoDTOInstance.CODIGO_UNIDADE = 1
        estornoPagamentoDTOInstance.DATA_MOVIMENTO = New Date(2021, 2, 2)
        estornoPagamentoDTOInstance.DATA_PAGAMENTO = New Date(2021, 2, 2)
        estornoPagamentoDTOInstance.NUMERO_EMPENHO = "12"
        estornoPagamentoDTOInstance.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        estornoPagamentoDTOInstance.VALOR = 12345.65
        estornoPagamentoList.Add(estornoPagamentoDTOInstance)

        estornoPagamentoDTOInstance = New EstornoPagamentoDTO
        estornoPagamentoDTOInstance.CODIGO_ORGAO = 1
        estornoPagamentoDTOInstance.CODIGO_UNIDADE = 1
        estornoPagamentoDTOInstance.DATA_MOVIMENTO = New Date(2021, 2, 2)
        estornoPagamentoDTOInstance.DATA_PAGAMENTO = New Date(2021, 2, 2)
        estornoPagamentoDTOInstance.NUMERO_EMPENHO = "12"
        estornoPagamentoDTOInstance.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        estornoPagamentoDTOInstance.VALOR = 987654.1
        estornoPagamentoList.Add(estornoPagamentoDTOInstance)

        ' A new list is returned on each call, so callers may modify it freely.
        Return estornoPagamentoList
    End Function
End Class

''' <summary>
''' Flat data holder for the figures of an accounting for an advance: amounts are Double and dates
''' are String, so this class does no rounding or date parsing.
''' </summary>
Public Class PrestacaoContaAdiantamentoViewModel

    Public Property NumeroEmpenho As String
    ''' <summary>
    ''' Date fields keep whatever text the caller assigns, and nothing here checks their format.
    ''' </summary>
    Public Property DataEmpenho As String
    Public Property Vlempenhado As Double
    Public Property VlTotal As Double
    Public Property VlRestosAPrestar As Double
    Public Property CdDespesa As Integer
    Public Property VlRestituicao As Double
    Public Property VlPago As Double
    Public Property DataRecebimento As String
    Public Property DataPrestConta As String
    Public Property Prestador As String
    Public Property NaturezaItemDespesa As String
    Public Property ValorEmpenho As Double
    Public Property ValorConcedidoEmpenho As Double
    Public Property UnidadeGestora As Integer


End Class

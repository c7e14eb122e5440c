''' <summary>
''' Plain data holder for a payment reversal, keyed by unit, commitment and sub-commitment strings,
''' with both dates and a Double amount.
''' </summary>
Public Class EstornoPagamentoWebServiceViewModel
    Public Property CODIGO_UNIDADE_ORCAMENTARIA As [String]
    Public Property NUMERO_EMPENHO As [String]
    Public Property DATA_PAGAMENTO As DateTime
    Public Property DATA_ESTORNO As DateTime
    Public Property NUMERO_SUBEMPENHO As [String]
    Public Property VALOR_ESTORNO_PAGAMENTO As Double
End Class

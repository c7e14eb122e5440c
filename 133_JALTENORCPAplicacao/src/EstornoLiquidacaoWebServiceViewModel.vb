''' <summary>
''' Plain data holder for a liquidation reversal: identifying numbers as strings, the liquidation
''' and reversal dates, a reason text and the amount as a Double.
''' </summary>
Public Class EstornoLiquidacaoWebServiceViewModel
    Public Property UNIDADE_ORCAMENTARIA As [String]
    Public Property NUMERO_EMPENHO As [String]
    Public Property NUMERO_SUBEMPENHO_EMPENHO As [String]
    Public Property DATA_LIQUIDACAO As DateTime
    Public Property DATA_ESTORNO As DateTime
    Public Property DESCRICAO_MOTIVO As [String]
    Public Property VALOR_ESTORNO_LIQUIDACAO As Double
End Class

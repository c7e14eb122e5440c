''' <summary>
''' Plain data holder for a sub-commitment reversal; unlike the other reversal models it carries an
''' integer reversal number alongside the string keys, date, reason and Double amount.
''' </summary>
Public Class EstornoSubEmpenhoWebServiceViewModel
    Public Property UNIDADE_ORCAMENTARIA As [String]
    Public Property NUMERO_EMPENHO As [String]
    Public Property NUMERO_SUBEMPENHO As [String]
    Public Property NUMERO_ESTORNO_SUBEMPENHO As Integer
    Public Property DATA_ESTORNO_SUBEMPENHO As DateTime
    Public Property DESCRICAO_MOTIVO_ESTORNO As [String]
    Public Property VALOR_ESTORNO_SUBEMPENHO As Double
End Class

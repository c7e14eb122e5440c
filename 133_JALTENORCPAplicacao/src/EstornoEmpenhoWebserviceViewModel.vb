''' <summary>
''' Plain data holder; VALOR_ESTORNO is a Double, so amounts carry binary floating-point rounding,
''' unlike Decimal.
''' </summary>
Public Class EstornoEmpenhoWebServiceViewModel

    Public Property UNIDADE_ORCAMENTARIA As String
    Public Property NUMERO_EMPENHO As String
    Public Property NUMERO_ESTORNO As Integer
    Public Property DATA_ESTORNO As Date
    Public Property DESCRICAO_MOTIVO_ESTORNO As String
    Public Property VALOR_ESTORNO As Double

End Class

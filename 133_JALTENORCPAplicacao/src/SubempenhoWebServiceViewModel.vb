''' <summary>
''' Plain data holder; an unset DATA_EMISSAO reads as Date.MinValue, and VALOR_SUBEMPENHO is a
''' Double.
''' </summary>
Public Class SubempenhoWebServiceViewModel

    Public Property UNIDADE_ORCAMENTARIA As String
    Public Property NUMERO_EMPENHO As Long
    Public Property NUMERO_SUBEMPENHO As Long
    Public Property VALOR_SUBEMPENHO As Double
    Public Property DESCRICAO_HISTORICO As String
    Public Property DATA_EMISSAO As Date

End Class

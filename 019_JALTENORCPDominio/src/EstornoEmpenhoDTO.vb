''' <summary>
''' Holds one dated movement value against an empenho, keyed like EmpenhoDTO by CODIGO_ORGAO,
''' CODIGO_UNIDADE and NUMERO_EMPENHO, and set property by property.
''' </summary>
Public Class EstornoEmpenhoDTO
    Public Property CODIGO_ORGAO() As Int16
    Public Property CODIGO_UNIDADE() As Int16
    Public Property NUMERO_EMPENHO() As String
    Public Property DATA_MOVIMENTO() As DateTime
    Public Property VALOR_MOVIMENTO() As Double
    Public Property DATA_ANO_EMISSAO() As Int32
    Public Property ID_EMPENHO() As Int16
    Public Property CODIGO_HISTORICO_PADRAO() As Int16
    Public Property NUMERO_COMPLEMENTO_HISTORICO() As Int32
    Public Property CODIGO_UNIDADE_GESTORA() As Int16
End Class

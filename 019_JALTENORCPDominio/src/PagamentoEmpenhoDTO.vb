''' <summary>
''' Holds one payment movement for an empenho and subempenho sequence, set property by property.
''' </summary>
Public Class PagamentoEmpenhoDTO
    Public Property CODIGO_ORGAO() As Int16
    Public Property CODIGO_UNIDADE() As Int16
    Public Property NUMERO_EMPENHO() As String
    Public Property DATA_MOVIMENTO() As DateTime
    Public Property NUMERO_SEQUENCIA_SUBEMPENHO() As Int16
    Public Property CODIGO_CATEGORIA_EMPENHO() As Int32
    Public Property VALOR_MOVIMENTO() As Double
    ''' <summary>
    ''' DateTime is not nullable, so any of these three dates left unset reads as DateTime.MinValue.
    ''' </summary>
    Public Property DATA_EXIGIBILIDADE() As DateTime
    Public Property DATA_JUSTIFICATIVA() As DateTime
    Public Property DATA_PRAZO_PRESTACAO_CONTAS() As DateTime
End Class

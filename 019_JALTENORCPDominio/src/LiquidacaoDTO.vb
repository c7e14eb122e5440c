''' <summary>
''' Holds one dated value for an empenho and subempenho sequence, with no constructor logic.
''' </summary>
Public Class LiquidacaoDTO
    Public Property CODIGO_ORGAO() As Int16
    Public Property CODIGO_UNIDADE() As Int16
    Public Property NUMERO_EMPENHO() As String
    Public Property NUMERO_SEQUENCIA_SUBEMPENHO() As Int16
    Public Property DATA_MOVIMENTO() As DateTime
    Public Property VALOR() As Double
    Public Property CODIGO_UNIDADE_GESTORA() As Int16
End Class

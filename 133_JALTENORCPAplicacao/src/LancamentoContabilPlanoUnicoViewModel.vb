''' <summary>
''' Plain data holder with eleven auto-properties and no logic; VALOR_LANCAMENTO is a Decimal, which
''' keeps exact decimal amounts, and an unset DATA_LANCAMENTO reads as Date.MinValue.
''' </summary>
Public Class LancamentoContabilPlanoUnicoViewModel

    Public Property NUMERO_CONTROLE As String
    Public Property NUMERO_SEQUENCIAL As Integer
    Public Property DATA_LANCAMENTO As Date
    Public Property CODIGO_CONTA_CONTABIL As String
    Public Property CONTA_CORRENTE_CONTABIL As String
    Public Property TIPO_LANCAMENTO As Integer
    Public Property TIPO_MOVIMENTO_CONTABIL As Integer
    Public Property HISTORICO_LANCAMENTO As String
    Public Property VALOR_LANCAMENTO As Decimal
    Public Property INDICATIVO_ESTORNO_LANCAMENTO As String
    Public Property ATRIBUTO_SUPERAVIT_FINANCEIRO As String

End Class

''' <summary>
''' Represents one accounting entry: control and sequence numbers, posting date, ledger account and
''' its current-account detail, entry and movement types, history text, amount, reversal flag and
''' surplus attribute. It can be filled property by property or through the constructor, which takes
''' the movement type as text and converts it.
''' </summary>
Public Class LancamentoContabilPlanoUnicoDTO
    Public Property NUMERO_CONTROLE As String
    Public Property NUMERO_SEQUENCIAL As Integer
    Public Property DATA_LANCAMENTO As Date
    Public Property CODIGO_CONTA_CONTABIL As String
    Public Property CONTA_CORRENTE_CONTABIL As String
    Public Property TIPO_LANCAMENTO As Integer
    Public Property TIPO_MOVIMENTO_CONTABIL As Integer
    Public Property HISTORICO_LANCAMENTO As String
    Public Property VALOR_LANCAMENTO As Decimal
    ''' <summary>
    ''' The reversal flag and the surplus attribute are kept as free text, with no check on their
    ''' values.
    ''' </summary>
    Public Property INDICATIVO_ESTORNO_LANCAMENTO As String
    Public Property ATRIBUTO_SUPERAVIT_FINANCEIRO As String

    Public Sub New()

    End Sub
    Public Sub New(ByVal nrControle As String, ByVal nrSequencial As Integer, ByVal dtLancamento As Date, ByVal cdContaContabil As String, ByVal cdContaCorrenteContabil As String, ByVal tipoLancamento As Integer, ByVal tipoMovimentoContabil As String, ByVal historicoLancamento As String, ByVal vlrLancamento As Decimal, ByVal indicativoEstornoLancamento As String, ByVal atributoSuperavit As String)
        Me.NUMERO_CONTROLE = nrControle
        Me.NUMERO_SEQUENCIAL = nrSequencial
        Me.DATA_LANCAMENTO = dtLancamento
        Me.CODIGO_CONTA_CONTABIL = cdContaContabil
        Me.CONTA_CORRENTE_CONTABIL = cdContaCorrenteContabil
        Me.TIPO_LANCAMENTO = tipoLancamento
        ' CInt parses the text and rounds a fraction to the nearest even integer. "2" and "2.5"
        ' both give 2, while "3.5" gives 4, and non-numeric text throws InvalidCastException.
        Me.TIPO_MOVIMENTO_CONTABIL = CInt(tipoMovimentoContabil)
        Me.HISTORICO_LANCAMENTO = historicoLancamento
        Me.VALOR_LANCAMENTO = vlrLancamento
        Me.INDICATIVO_ESTORNO_LANCAMENTO = indicativoEstornoLancamento
        Me.ATRIBUTO_SUPERAVIT_FINANCEIRO = atributoSuperavit
    End Sub
End Class

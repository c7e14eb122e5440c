''' <summary>
''' Carries one bank reconciliation operation as plain properties: bank, agency and account
''' identifiers, posting, operation and settlement dates, the amount, the document type and number,
''' and a description. It is either built empty and filled property by property, or built in one
''' step with the full constructor, which also converts the sequence number from text.
''' </summary>
Public Class ConciliacaoBancariaDTO
    Public Property CODIGO_BANCO As Short
    Public Property CODIGO_AGENCIA_BANCARIA As Short
    Public Property DATA_LANCAMENTO As DateTime
    Public Property CODIGO_CONTA_BANCARIA As String
    Public Property NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO As Short
    Public Property TIPO_OPERACAO As Int32
    Public Property DATA_OPERACAO As DateTime
    Public Property DATA_REGULARIZACAO As DateTime
    Public Property VALOR_OPERACAO As Decimal
    Public Property TIPO_DOCUMENTO_CONCILIACAO As Int32
    Public Property NUMERO_DOCUMENTO As String
    Public Property DESCRICAO_OPERACAO As String

    Public Sub New()

    End Sub
    Public Sub New(ByVal cdBanco As Int16, ByVal cdAgenciaBancaria As Short, ByVal dtLancamento As DateTime, ByVal cdContaBancaria As String, ByVal nrSequencialOperacaoConciliacao As String, ByVal tipoOperacao As Int32, ByVal dtOpercao As DateTime, ByVal dtRegularizacao As DateTime, ByVal vlrOpercao As Decimal, ByVal tipoDocumentoConciliacao As Int32, ByVal nrDocumento As String, ByVal dsOperacao As String)
        Me.CODIGO_BANCO = cdBanco
        Me.CODIGO_AGENCIA_BANCARIA = cdAgenciaBancaria
        Me.DATA_LANCAMENTO = dtLancamento
        Me.CODIGO_CONTA_BANCARIA = cdContaBancaria
        ' CShort parses the text, so "7" becomes 7. Non-numeric text throws InvalidCastException,
        ' and a value above 32767 throws OverflowException before the object exists.
        Me.NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO = CShort(nrSequencialOperacaoConciliacao)
        Me.TIPO_OPERACAO = tipoOperacao
        Me.DATA_OPERACAO = dtOpercao
        Me.DATA_REGULARIZACAO = dtRegularizacao
        Me.VALOR_OPERACAO = vlrOpercao
        Me.TIPO_DOCUMENTO_CONCILIACAO = tipoDocumentoConciliacao
        Me.NUMERO_DOCUMENTO = nrDocumento
        Me.DESCRICAO_OPERACAO = dsOperacao
    End Sub

End Class

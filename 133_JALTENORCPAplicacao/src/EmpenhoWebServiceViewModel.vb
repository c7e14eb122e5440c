''' <summary>
''' Carries the fields of one empenho record for a web service exchange: mostly integer codes, plus
''' text, an amount, a date and creditor data. With no constructor, an instance starts with default
''' values and callers fill it through the setters.
''' </summary>
Public Class EmpenhoWebServiceViewModel

    Public Property CODIGO_UNIDADE_ORCAMENTARIA As String

    Public Property NUMERO_EMPENHO As String

    ''' <summary>
    ''' Integer code fields read 0 when never set, so an unset code looks the same as a real zero.
    ''' </summary>
    Public Property CODIGO_CATEGORIA_ECONOMICA As Integer

    Public Property CODIGO_GRUPO_NATUREZA As Integer

    Public Property CODIGO_MODALIDADE_APLICACAO As Integer

    Public Property CODIGO_ELEMENTO As Integer

    Public Property CODIGO_DETALHAMENTO_ELEMENTO As Integer

    Public Property ID_USO As Integer

    Public Property GRUPO_DESTINACAO_RECURSOS As Integer

    Public Property ESPECIFICACAO_DESTINACAO_RECURSOS As Integer

    Public Property TIPO_ACAO As Integer

    Public Property NUMERO_PROJETO_ATIVIDADE As Integer

    Public Property VALOR_EMPENHO As Double

    Public Property DESCRICAO_HISTORICO As String

    Public Property TIPO_EMPENHO As Integer

    ''' <summary>
    ''' An unset DATA_EMPENHO holds Date.MinValue rather than Nothing, because Date is a value type.
    ''' </summary>
    Public Property DATA_EMPENHO As Date

    Public Property NUMERO_EDITAL As String

    Public Property NUMERO_CONTRATO_OU_ADITIVO As String

    Public Property NUMERO_CONVENIO_OU_ADITIVO As String

    Public Property TIPO_PESSOA_CREDOR As Integer

    Public Property CODIGO_CIC_CREDOR As String

    Public Property NOME_CREDOR As String

    Public Property INDICATIVO_PRESTACAO_CONTA As String

    Public Property NUMERO_CONTRATO_SUPERIOR As String

    Public Property NUMERO_CONVENIO_SUPERIOR As String

End Class

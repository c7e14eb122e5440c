''' <summary>
''' Carries one settlement reversal, identified by organ and unit codes, commitment number and
''' sub-commitment sequence. It also holds the movement date, the settlement date, a Double amount,
''' a standard-history code and a history complement number. Each property only reads and writes its
''' private field, so nothing here relates the two dates or limits the sign of the amount. The
''' identifying codes and the history code are Short, limited to -32768 to 32767, while the
''' complement number is an Integer. With no constructor declared, unset fields keep their defaults:
''' Date.MinValue, zero and Nothing.
''' </summary>
Public Class EstornoLiquidacaoDTO

    Private _CODIGO_ORGAO As Short
    Private _CODIGO_UNIDADE As Short
    Private _NUMERO_EMPENHO As String
    Private _NUMERO_SEQUENCIA_SUBEMPENHO As Short
    Private _DATA_MOVIMENTO As Date
    Private _DATA_LIQUIDACAO As Date
    Private _VALOR As Double
    Private _CODIGO_HISTORICO_PADRAO As Short
    Private _NUMERO_COMPLEMENTO_HISTORICO As Integer

    Public Property CODIGO_ORGAO() As Short
        Get
            Return Me._CODIGO_ORGAO
        End Get
        Set(value As Short)
            Me._CODIGO_ORGAO = value
        End Set
    End Property


    Public Property CODIGO_UNIDADE() As Short
        Get
            Return Me._CODIGO_UNIDADE
        End Get
        Set(value As Short)
            Me._CODIGO_UNIDADE = value
        End Set
    End Property

    Public Property NUMERO_EMPENHO() As String
        Get
            Return Me._NUMERO_EMPENHO
        End Get
        Set(value As String)
            Me._NUMERO_EMPENHO = value
        End Set
    End Property


    Public Property NUMERO_SEQUENCIA_SUBEMPENHO() As Short
        Get
            Return Me._NUMERO_SEQUENCIA_SUBEMPENHO
        End Get
        Set(value As Short)
            Me._NUMERO_SEQUENCIA_SUBEMPENHO = value
        End Set
    End Property


    Public Property DATA_MOVIMENTO() As Date
        Get
            Return Me._DATA_MOVIMENTO
        End Get
        Set(value As Date)
            Me._DATA_MOVIMENTO = value
        End Set
    End Property


    Public Property DATA_LIQUIDACAO() As Date
        Get
            Return Me._DATA_LIQUIDACAO
        End Get
        Set(value As Date)
            Me._DATA_LIQUIDACAO = value
        End Set
    End Property

    Public Property VALOR() As Double
        Get
            Return Me._VALOR
        End Get
        Set(value As Double)
            Me._VALOR = value
        End Set
    End Property

    Public Property CODIGO_HISTORICO_PADRAO() As Short
        Get
            Return Me._CODIGO_HISTORICO_PADRAO
        End Get
        Set(value As Short)
            Me._CODIGO_HISTORICO_PADRAO = value
        End Set
    End Property

    Public Property NUMERO_COMPLEMENTO_HISTORICO() As Integer
        Get
            Return Me._NUMERO_COMPLEMENTO_HISTORICO
        End Get
        Set(value As Integer)
            Me._NUMERO_COMPLEMENTO_HISTORICO = value
        End Set
    End Property

End Class

''' <summary>
''' Holds one payment reversal with the same organ, unit, commitment and sub-commitment keys as the
''' settlement reversal record, plus a movement date, a payment date and a Double amount. The
''' properties are plain pass-throughs to private fields with no validation. The implicit default
''' constructor leaves the dates at Date.MinValue, the numbers at zero and the commitment number at
''' Nothing. Unlike the settlement reversal, it carries no history code or complement.
''' </summary>
Public Class EstornoPagamentoDTO

    Private _CODIGO_ORGAO As Short
    Private _CODIGO_UNIDADE As Short
    Private _NUMERO_EMPENHO As String
    Private _DATA_MOVIMENTO As Date
    Private _DATA_PAGAMENTO As Date
    Private _NUMERO_SEQUENCIA_SUBEMPENHO As Short
    Private _VALOR As Double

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


    Public Property DATA_MOVIMENTO() As Date
        Get
            Return Me._DATA_MOVIMENTO
        End Get
        Set(value As Date)
            Me._DATA_MOVIMENTO = value
        End Set
    End Property

    Public Property DATA_PAGAMENTO() As Date
        Get
            Return Me._DATA_PAGAMENTO
        End Get
        Set(value As Date)
            Me._DATA_PAGAMENTO = value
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


    Public Property VALOR() As Double
        Get
            Return Me._VALOR
        End Get
        Set(value As Double)
            Me._VALOR = value
        End Set
    End Property


End Class

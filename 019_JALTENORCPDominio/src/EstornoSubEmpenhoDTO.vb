''' <summary>
''' Carries one sub-commitment reversal: organ, unit and managing-unit codes, commitment number,
''' sub-commitment sequence, movement date and Double amount. It also holds the issue year, a
''' commitment id, and the standard-history code with its complement number. Here the sub-commitment
''' sequence is an Integer rather than the Short used by the settlement and payment reversals, so
''' copying it into those records narrows it and can overflow above 32767. The issue year is an
''' Integer count, not a Date, despite its DATA_ prefix. Every property only reads and writes its
''' private field with no checks, and unset fields stay at Date.MinValue, zero or Nothing.
''' </summary>
Public Class EstornoSubEmpenhoDTO

    Private _CODIGO_ORGAO As Short
    Private _CODIGO_UNIDADE As Short
    Private _NUMERO_EMPENHO As String
    Private _NUMERO_SEQUENCIA_SUBEMPENHO As Integer
    Private _DATA_MOVIMENTO As Date
    Private _VALOR_MOVIMENTO As Double
    Private _DATA_ANO_EMISSAO As Integer
    Private _ID_EMPENHO As Short
    Private _CODIGO_HISTORICO_PADRAO As Short
    Private _NUMERO_COMPLEMENTO_HISTORICO As Integer
    Private _CODIGO_UNIDADE_GESTORA As Short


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

    Public Property NUMERO_SEQUENCIA_SUBEMPENHO() As Integer
        Get
            Return Me._NUMERO_SEQUENCIA_SUBEMPENHO
        End Get
        Set(value As Integer)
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

    Public Property VALOR_MOVIMENTO() As Double
        Get
            Return Me._VALOR_MOVIMENTO
        End Get
        Set(value As Double)
            Me._VALOR_MOVIMENTO = value
        End Set
    End Property


    Public Property DATA_ANO_EMISSAO() As Integer
        Get
            Return Me._DATA_ANO_EMISSAO
        End Get
        Set(value As Integer)
            Me._DATA_ANO_EMISSAO = value
        End Set
    End Property


    Public Property ID_EMPENHO() As Short
        Get
            Return Me._ID_EMPENHO
        End Get
        Set(value As Short)
            Me._ID_EMPENHO = value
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


    Public Property CODIGO_UNIDADE_GESTORA() As Short
        Get
            Return Me._CODIGO_UNIDADE_GESTORA
        End Get
        Set(value As Short)
            Me._CODIGO_UNIDADE_GESTORA = value
        End Set
    End Property

End Class

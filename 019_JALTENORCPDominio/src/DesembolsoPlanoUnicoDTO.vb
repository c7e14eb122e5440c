''' <summary>
''' Carries one disbursement record identified by organ code, unit code, commitment number and
''' sub-commitment sequence. It also holds the payment date, the accounting and current-account
''' codes as strings, and the disbursed amount. Every property only reads and writes its private
''' backing field, with no validation or conversion, so callers own any range or format rules.
''' Organ, unit and sequence are Short and hold only values from -32768 to 32767. The amount is a
''' Double, so a decimal value such as 0.1 is stored only approximately. No constructor is declared,
''' so the default one leaves dates at Date.MinValue, numbers at zero and strings at Nothing.
''' </summary>
Public Class DesembolsoPlanoUnicoDTO

    Private _CODIGO_ORGAO As Short
    Private _CODIGO_UNIDADE As Short
    Private _NUMERO_EMPENHO As String
    Private _NUMERO_SEQUENCIA_SUBEMPENHO As Short
    Private _DATA_PAGAMENTO As Date
    Private _CODIGO_CONTA_CONTABIL As String
    Private _CODIGO_CONTA_CORRENTE As String

    Private _VALOR_DESEMBOLSO As Double

    Public Property CODIGO_ORGAO() As Short
        Get
            Return Me._CODIGO_ORGAO
        End Get

        Set(value As Short)
            Me._CODIGO_ORGAO = value
        End Set
    End Property


    ''' <summary>
    ''' Codigo da Unidade
    ''' </summary>
    ''' <value>System.Int16</value>
    ''' <returns>System.Int16</returns>
    Public Property CODIGO_UNIDADE() As Short
        Get
            Return Me._CODIGO_UNIDADE
        End Get

        Set(value As Short)
            Me._CODIGO_UNIDADE = value
        End Set
    End Property


    ''' <summary>
    ''' Numero do Empenho
    ''' </summary>
    ''' <value>System.String</value>
    ''' <returns>System.String</returns>
    Public Property NUMERO_EMPENHO() As String
        Get
            Return Me._NUMERO_EMPENHO
        End Get

        Set(value As String)
            Me._NUMERO_EMPENHO = value
        End Set
    End Property


    ''' <summary>
    ''' Numero Sequencia SubEmpenho
    ''' </summary>
    ''' <value>System.Int16</value>
    ''' <returns>System.Int16</returns>
    Public Property NUMERO_SEQUENCIA_SUBEMPENHO() As Short
        Get
            Return Me._NUMERO_SEQUENCIA_SUBEMPENHO
        End Get

        Set(value As Short)
            Me._NUMERO_SEQUENCIA_SUBEMPENHO = value
        End Set
    End Property


    ''' <summary>
    ''' Data Pagamento
    ''' </summary>
    ''' <value>System.Datetime</value>
    ''' <returns>System.Datetime</returns>
    Public Property DATA_PAGAMENTO() As Date
        Get
            Return Me._DATA_PAGAMENTO
        End Get
        Set(value As Date)
            Me._DATA_PAGAMENTO = value
        End Set
    End Property


    ''' <summary>
    ''' Codigo Conta Contábil
    ''' </summary>
    ''' <value>System.String</value>
    ''' <returns>System.String</returns>
    Public Property CODIGO_CONTA_CONTABIL() As String
        Get
            Return Me._CODIGO_CONTA_CONTABIL
        End Get

        Set(value As String)
            Me._CODIGO_CONTA_CONTABIL = value
        End Set
    End Property


    ''' <summary>
    ''' Codigo Conta Corrente
    ''' </summary>
    ''' <value>System.String</value>
    ''' <returns>System.String</returns>
    Public Property CODIGO_CONTA_CORRENTE() As String
        Get
            Return Me._CODIGO_CONTA_CORRENTE
        End Get

        Set(value As String)
            Me._CODIGO_CONTA_CORRENTE = value
        End Set
    End Property

    ''' <summary>
    ''' Valor do Desembolso
    ''' </summary>
    ''' <value>System.Double</value>
    ''' <returns>System.Double</returns>
    Public Property VALOR_DESEMBOLSO() As Double
        Get
            Return Me._VALOR_DESEMBOLSO
        End Get
        Set(value As Double)
            Me._VALOR_DESEMBOLSO = value
        End Set
    End Property

End Class

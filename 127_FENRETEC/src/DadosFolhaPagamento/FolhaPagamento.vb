' Carries a set of values keyed by CPF, Matricula, AnoMes and Sequencial, together with a
' TipoFolha, a component code, an IndicativoProvento text and a Decimal ValorComponente. It has no
' logic: each property stores and returns whatever it is given, with no validation or formatting.
Namespace DadosFolhaPagamento
Public Class FolhaPagamento
    ''' <summary>
    ''' CPF, Matricula and AnoMes are held as strings, so leading zeros and formatting survive. They
    ''' read as Nothing until set.
    ''' </summary>
    Private _CPF As String
    Public Property TipoCalculo As Integer
    Public Property SituacaoFuncional As Integer
    Public Property CPF() As String
        Get
            Return Me._CPF
        End Get
        Set(ByVal value As String)
            Me._CPF = value
        End Set
    End Property
    Private _Matricula As String
    Public Property Matricula() As String
        Get
            Return Me._Matricula
        End Get
        Set(ByVal value As String)
            Me._Matricula = value
        End Set
    End Property
    Private _AnoMes As String
    Public Property AnoMes() As String
        Get
            Return Me._AnoMes
        End Get
        Set(ByVal value As String)
            Me._AnoMes = value
        End Set
    End Property
    ''' <summary>
    ''' Sequencial and ValorComponente are value types, so they read as 0 until set.
    ''' </summary>
    Private _Sequencial As Integer
    Public Property Sequencial() As Integer
        Get
            Return Me._Sequencial
        End Get
        Set(ByVal value As Integer)
            Me._Sequencial = value
        End Set
    End Property
    Private _TipoFolha As String
    Public Property TipoFolha() As String
        Get
            Return Me._TipoFolha
        End Get
        Set(ByVal value As String)
            Me._TipoFolha = value
        End Set
    End Property
    Private _CodigoComponente As String
    Public Property CodigoComponente() As String
        Get
            Return Me._CodigoComponente
        End Get
        Set(ByVal value As String)
            Me._CodigoComponente = value
        End Set
    End Property
    Private _IndicativoProvento As String
    Public Property IndicativoProvento() As String
        Get
            Return Me._IndicativoProvento
        End Get
        Set(ByVal value As String)
            Me._IndicativoProvento = value
        End Set
    End Property
    Private _ValorComponente As Decimal
    Public Property ValorComponente() As Decimal
        Get
            Return Me._ValorComponente
        End Get
        Set(ByVal value As Decimal)
            Me._ValorComponente = value
        End Set
    End Property
    ''' <summary>
    ''' IdRetorno is a public field, not a property, so code that enumerates properties through
    ''' reflection or data binding does not see it.
    ''' </summary>
    Public IdRetorno As Integer
End Class
End Namespace

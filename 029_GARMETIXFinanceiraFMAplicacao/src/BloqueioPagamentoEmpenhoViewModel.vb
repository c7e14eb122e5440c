''' <summary>
''' Classe ViewModel
''' </summary>
''' <remarks></remarks>
Public Class BloqueioPagamentoEmpenhoViewModel
    ''' <summary>
    ''' Propriedade id
    ''' </summary>
    ''' <remarks></remarks>
    Private _Id As Integer
    ''' <summary>
    ''' Read/write wrapper over _Id with no checks, so any Integer is accepted. A new object reads
    ''' back 0 until a value is assigned.
    ''' </summary>
    Public Property Id As Integer
        Get
            Return _Id
        End Get
        Set(value As Integer)
            _Id = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade CodigoUnidadeGestora
    ''' </summary>
    ''' <remarks></remarks>
    Private _CodigoUnidadeGestora As Short
    ''' <summary>
    ''' The unit code is held as a Short, so only values from -32768 to 32767 fit. A wider number
    ''' converted into it raises an overflow instead of being truncated.
    ''' </summary>
    Public Property CodigoUnidadeGestora As Short
        Get
            Return _CodigoUnidadeGestora
        End Get
        Set(value As Short)
            _CodigoUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade AnoEmissao
    ''' </summary>
    ''' <remarks></remarks>
    Private _AnoEmissao As Short
    ''' <summary>
    ''' The year is also a Short and has no initializer, so it reads back as 0 on an object whose
    ''' year was never set.
    ''' </summary>
    Public Property AnoEmissao As Short
        Get
            Return _AnoEmissao
        End Get
        Set(value As Short)
            _AnoEmissao = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade NumeroEmpenho
    ''' </summary>
    ''' <remarks></remarks>
    Private _NumeroEmpenho As String
    ''' <summary>
    ''' Unlike the two description fields below, this backing string has no initializer. It reads
    ''' back as Nothing until something is assigned.
    ''' </summary>
    Public Property NumeroEmpenho As String
        Get
            Return _NumeroEmpenho
        End Get
        Set(value As String)
            _NumeroEmpenho = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade NumeroSequenciaLiquidacao
    ''' </summary>
    ''' <remarks></remarks>
    Private _NumeroSequenciaLiquidacao As Integer
    ''' <summary>
    ''' The Integer default applies here, so an unassigned settlement sequence reads back as 0.
    ''' </summary>
    Public Property NumeroSequenciaLiquidacao As Integer
        Get
            Return _NumeroSequenciaLiquidacao
        End Get
        Set(value As Integer)
            _NumeroSequenciaLiquidacao = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade Status
    ''' </summary>
    ''' <remarks></remarks>
    Private _Status As GARMETIX.Financeira.FM.Dominio.StatusBloqueioPagamento
    ''' <summary>
    ''' An unassigned status holds the enum's zero value, because enums start at 0 like their
    ''' underlying integer.
    ''' </summary>
    Public Property Status As GARMETIX.Financeira.FM.Dominio.StatusBloqueioPagamento
        Get
            Return _Status
        End Get
        Set(value As GARMETIX.Financeira.FM.Dominio.StatusBloqueioPagamento)
            _Status = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade DescricaoBloqueio
    ''' </summary>
    ''' <remarks></remarks>
    Private _DescricaoBloqueio As String = ""
    ''' <summary>
    ''' The backing field starts as an empty string, so a new object returns "" rather than Nothing.
    ''' The setter still stores Nothing if it is passed.
    ''' </summary>
    Public Property DescricaoBloqueio As String
        Get
            Return _DescricaoBloqueio
        End Get
        Set(value As String)
            _DescricaoBloqueio = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade DescricaoDesbloqueio
    ''' </summary>
    ''' <remarks></remarks>
    Private _DescricaoDesbloqueio As String = ""
    ''' <summary>
    ''' Starts empty just like DescricaoBloqueio, so both descriptions can be read without a Nothing
    ''' check until someone assigns Nothing.
    ''' </summary>
    Public Property DescricaoDesbloqueio As String
        Get
            Return _DescricaoDesbloqueio
        End Get
        Set(value As String)
            _DescricaoDesbloqueio = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade CodigoUsuarioBloqueio
    ''' </summary>
    ''' <remarks></remarks>
    Private _CodigoUsuarioBloqueio As Short
    ''' <summary>
    ''' User codes are Shorts that default to 0, so 0 is what an object reports when no blocking
    ''' user was recorded.
    ''' </summary>
    Public Property CodigoUsuarioBloqueio As Short
        Get
            Return _CodigoUsuarioBloqueio
        End Get
        Set(value As Short)
            _CodigoUsuarioBloqueio = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade CodigoUsuarioDesbloqueio
    ''' </summary>
    ''' <remarks></remarks>
    Private _CodigoUsuarioDesbloqueio As Short
    Public Property CodigoUsuarioDesbloqueio As Short
        Get
            Return _CodigoUsuarioDesbloqueio
        End Get
        Set(value As Short)
            _CodigoUsuarioDesbloqueio = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade DataBloqueio
    ''' </summary>
    ''' <remarks></remarks>
    Private _DataBloqueio As Date
    ''' <summary>
    ''' Date is a value type, so an unassigned date reads back as Date.MinValue (01/01/0001
    ''' 00:00:00), never Nothing.
    ''' </summary>
    Public Property DataBloqueio As Date
        Get
            Return _DataBloqueio
        End Get
        Set(value As Date)
            _DataBloqueio = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade DataDesbloqueio
    ''' </summary>
    ''' <remarks></remarks>
    Private _DataDesbloqueio As Date
    Public Property DataDesbloqueio As Date
        Get
            Return _DataDesbloqueio
        End Get
        Set(value As Date)
            _DataDesbloqueio = value
        End Set
    End Property

End Class

''' <summary>
''' Groups parameters for an adiantamento prestação de contas: the unidade gestora with its group,
''' description and centralizada value, a month range with a period label, the emission year, and
''' two item numbers. Each property simply reads and writes its private field; nothing checks ranges
''' or relations between the values. Unlike ConferenciaDespesaPorSubfuncaoDTO it carries no
''' Serializable attribute.
''' </summary>
Public Class ParametroPrestacaoContaAdiantamentoDTO

    ''' <summary>
    ''' Int16 holds only -32768 to 32767, narrower than the Integer unidade gestora used by the
    ''' other DTOs; converting a larger Integer into it throws OverflowException.
    ''' </summary>
    Private _UnidadeGestora As Int16
    Private _GrupoUnidadeGestora As String
    Private _DescUnidadeGestora As String
    ''' <summary>
    ''' Kept as a String, so its text is stored exactly as set.
    ''' </summary>
    Private _UnidadeGestoraCentralizada As String

    ''' <summary>
    ''' No check keeps MesInicial at or below MesFinal or within 1 to 12; a caller passing 3 and 1
    ''' gets both stored as is.
    ''' </summary>
    Private _MesInicial As Int32
    Private _MesFinal As Int32
    ''' <summary>
    ''' Periodo is separate text, not built from MesInicial and MesFinal, so changing the months
    ''' leaves it unchanged.
    ''' </summary>
    Private _Periodo As String

    Private _AnoEmissao As Int32
    Private _NrItemSaldoDotacao As Int32
    Private _NrItemMovimentoDispensa As Int32
    ''' <summary>
    ''' Propriedade Pubica
    ''' </summary>
    Public Property UnidadeGestora As Int16
        Get
            Return _UnidadeGestora
        End Get
        Set(value As Int16)
            _UnidadeGestora = value
        End Set
    End Property

    Public Property GrupoUnidadeGestora As String
        Get
            Return _GrupoUnidadeGestora
        End Get
        Set(value As String)
            _GrupoUnidadeGestora = value
        End Set
    End Property

    Public Property DescUnidadeGestora As String
        Get
            Return _DescUnidadeGestora
        End Get
        Set(value As String)
            _DescUnidadeGestora = value
        End Set
    End Property


    Public Property UnidadeGestoraCentralizada As String
        Get
            Return _UnidadeGestoraCentralizada
        End Get
        Set(value As String)
            _UnidadeGestoraCentralizada = value
        End Set
    End Property

    Public Property MesInicial As Int32
        Get
            Return _MesInicial
        End Get
        Set(value As Int32)
            _MesInicial = value
        End Set
    End Property
    Public Property MesFinal As Int32
        Get
            Return _MesFinal
        End Get
        Set(value As Int32)
            _MesFinal = value
        End Set
    End Property
    Public Property Periodo As String
        Get
            Return _Periodo
        End Get
        Set(value As String)
            _Periodo = value
        End Set
    End Property

    Public Property AnoEmissao As Int32
        Get
            Return _AnoEmissao
        End Get
        Set(value As Int32)
            _AnoEmissao = value
        End Set
    End Property

    Public Property NrItemSaldoDotacao As Int32
        Get
            Return _NrItemSaldoDotacao
        End Get
        Set(value As Int32)
            _NrItemSaldoDotacao = value
        End Set
    End Property
    Public Property NrItemMovimentoDispensa As Int32
        Get
            Return _NrItemMovimentoDispensa
        End Get
        Set(value As Int32)
            _NrItemMovimentoDispensa = value
        End Set
    End Property

End Class
